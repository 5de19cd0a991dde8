''' <summary>
''' Picker for one entry of a ";" list in which ">" and "<" open and close the entries under the
''' entry before them. Only an entry with nothing under it can be chosen.
''' </summary>
Friend Class frmTreeView

    Private mvarSelectedItem As String = ""

    Friend Sub New(ByVal TreeViewList As String)
        Me.New()
        FillTreeView(TreeView1, TreeViewList)
    End Sub

    ''' <summary>
    ''' The text of the entry chosen when the form returned OK.
    ''' </summary>
    Friend ReadOnly Property SelectedItem() As String
        Get
            Return mvarSelectedItem
        End Get
    End Property

    Private Sub ChooseNode(ByVal Node As TreeNode)
        If Node Is Nothing OrElse Node.Nodes.Count > 0 Then Exit Sub
        mvarSelectedItem = Node.Text
        DialogResult = DialogResult.OK
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        ChooseNode(e.Node)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ChooseNode(TreeView1.SelectedNode)
    End Sub
End Class
