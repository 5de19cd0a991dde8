' Reads every conversion group from the ConvGrp table once, at construction, into a map from
' upper-cased group name to an upper-cased from-to lookup, so ConvertValue translates values in
' memory.
Imports System.Collections.Generic
Imports System.Data.Common
Imports WRDB
Imports WRDB.DBProviders
Public Class clsConvertGroup
    Private dctConversionGroup As New Dictionary(Of String, Dictionary(Of String, String))

    Friend Sub New()
        Dim ConvGroup As String, Row As DbDataReader
        WRDBProject.ResetPDox("ConvGrp")
        For Each ConvGroup In WRDBProject.DB.GetRecordList("ConvGrp", "ConvGroup", "")
            Dim dctConversion As New Dictionary(Of String, String)
            ' Doubling single quotes keeps a group name containing an apostrophe a valid SQL
            ' literal.
            Row = WRDBProject.DB.ExecuteReader("SELECT ConvFrom,ConvTo FROM ConvGrp WHERE ConvGroup='{0}'", ConvGroup.Replace("'", "''"))
            While Row IsNot Nothing AndAlso Row.Read
                ' A repeated ConvFrom within one group makes Add throw.
                dctConversion.Add(Row.GetString(0).ToUpper, Row.GetString(1).ToUpper)
            End While
            If Row IsNot Nothing Then Row.Close()
            dctConversionGroup.Add(ConvGroup.ToUpper, dctConversion)
        Next
    End Sub

    Public Sub ConvertValue(ByVal ConvGroup As String, ByRef Value As String)
        Dim dctConversion As Dictionary(Of String, String) = Nothing, strValue As String
        If ConvGroup <> "(None)" AndAlso dctConversionGroup.TryGetValue(ConvGroup.ToUpper, dctConversion) Then
            strValue = ""
            ' Keys were upper-cased on load, so matching ignores case and the result is upper
            ' case; an unmatched value, or a "(None)" or unknown group, leaves Value unchanged.
            If dctConversion.TryGetValue(Value.ToUpper, strValue) Then Value = strValue
        End If
    End Sub
End Class
