' Shows and edits the import options held on a clsWRDBImport object: support-table validation, an
' RCode conversion group and a culture override. The constructor stores the import object and
' fills both combo lists, each with a placeholder entry first. The Load handler then picks the
' entries matching the object's current settings, so it depends on the lists and the field that
' the constructor sets up. One shared click handler shows help text for four info buttons.
Option Explicit On 

Imports System.Globalization


Friend Class frmOptions

	''' <summary>
	''' Set only by the constructor and read by Load, so the form must be built through the
	''' constructor that takes it.
	''' </summary>
	Private WRDBImport As clsWRDBImport

	Friend Sub New(ByRef _WRDBImport As clsWRDBImport)

		' Runs the designer constructor, which creates the combo boxes used below.
		Me.New()

    	'Add any initialization after the call to InitializeComponent()
    	WRDBImport = _WRDBImport

        With WRDBImport
            '-- Set up the RCodes conversion code group options 
            With cboRCodes.Items
                .Clear()
                ' Index 0 is the entry Load selects when RCodeConvGroup is empty.
                .Add("(None)")
                .AddRange(WRDBProject.DB.GetRecordList("ConvGrp", "ConvGroup", "").ToArray())
            End With
            '-- Set up the Culture options 
            With cboCulture.Items
                .Clear()
                ' This placeholder begins with "(", which is how Load tells "no override" apart
                ' from a real culture name.
                .Add(String.Format("(Current: {0})", My.Application.Culture.Name))
                Dim ci As CultureInfo
                For Each ci In CultureInfo.GetCultures(CultureTypes.AllCultures)
                    ' Skips cultures with a blank name, such as the invariant culture, so the list
                    ' has no empty entry.
                    If ci.Name.Trim <> "" Then .Add(ci.Name)
                Next
            End With
        End With

    End Sub

	Private Sub btnInfo_Click(ByVal Sender As Object, ByVal eventArgs As System.EventArgs) Handles btnValidate.Click, _
                                                                                                btnRCodes.Click, _
                                                                                                btnBypass.Click, _
                                                                                                btnCulture.Click

		Dim s As String = ""
		If Sender Is btnValidate Then
			s = "This will compare imported values for Station ID, PCode, CCode, and RCode with values found in the appropriate Support tables. If not found, a warning will be issued and a new Support table entry will be made and you'll have to complete all other fields for the newly added records.\n" & _
						 "\nIn addition, all imported numeric Values (i.e., values imported under PCode column headings or the 'Result' column heading) will be compared with allowable ranges in the PCodes support table. Warnings will be issued if out of range values are found." & _
						 "\n\nThis option will somewhat slow down the speed of import operations."
		ElseIf Sender Is btnRCodes Then 
			s = "This option relates to the automatic conversion of RCodes upon import. If RCodes are being imported as a separate column, then the 'Conv Grp' header can be specified to read a specific named conversion group from that Support table. Conversion groups contain both 'convert from' and convert to' values and placed in named groups. You can specify similar 'on-the-fly' import conversions for any column." & _
						 "\n\nHowever, the above procedure only works if RCode is being imported from a separate column. If the RCode is 'embedded' in the numeric Result field (like '<1.23') and you want to do the RCode conversion, select the previously specified conversion group." & _
						 "\n\nThis option is likely to have relatively little impact upon import speed."
		ElseIf Sender Is btnBypass Then
			s = "If the import file is already in a tab-delimited text file with column headings and the data fields in the exactly correct order and data type, you can bypass all conversions and directly import the data into WRDB. Refer to the documentation about the required fields for each table. The type of table being imported will be discerned from the field names in the import table."
        ElseIf Sender Is btnCulture Then
            s = "In some instances the format of the imported data may differ from the format specified by your operating system associated with your culture setting. For example, if Windows is configured for use in France which formats dates like dd/MM/yyyy HH:mm and numbers like 1.234,56 but your import data is formatted for another culture (like the good ole USA), you can override the assumed culture-specific formats here."
        End If
        ' VB strings do not treat "\n" as an escape, so the literal pair is replaced with a
        ' carriage return here. The caption is the button text without access-key ampersands, so
        ' "&Culture" becomes "Culture". The cast assumes the sender is a Button.
        MsgBox(s.Replace("\n", ControlChars.Cr), MsgBoxStyle.Information, CType(Sender, Button).Text.Replace("&", ""))
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        With WRDBImport
            chkValidate.Checked = .ValidateSupport

            ' An empty group name maps to the "(None)" entry. Any other name is put into the combo
            ' as text.
            If .RCodeConvGroup = "" Then
                cboRCodes.SelectedIndex = 0
            Else
                cboRCodes.Text = .RCodeConvGroup
            End If

            ' A stored value like "(Current: en-US)" selects the placeholder, while "fr-FR" is
            ' shown as the combo's text.
            If .CultureName.StartsWith("(") Then
                cboCulture.SelectedIndex = 0
            Else
                cboCulture.Text = .CultureName
            End If
        End With
    End Sub
End Class
