' Stand-in for the host program's EPA WQX reader (WRDB.DataSource.clsDataStoretXML): one record
' per Result, with fields named as the module's headings. Elements are found by local name, so
' the file's namespace doesn't matter.
Imports System.Xml

Namespace WRDB.DataSource
    Public Class clsDataStoretXML
        Inherits clsData

        Protected Overrides Function ListTables() As List(Of String)
            Return New List(Of String)
        End Function

        Public Overrides Sub Initialize(ByVal FileName As String)
            mvarFileName = FileName
            ActiveTable = Nothing
        End Sub

        Private Shared Function Text(ByVal Node As XmlNode, ByVal Path As String) As String
            For Each Name As String In Path.Split("/"c)
                If Node Is Nothing Then Return ""
                Node = Node.SelectSingleNode(String.Format(".//*[local-name()='{0}']", Name))
            Next
            Return If(Node Is Nothing, "", Node.InnerText.Trim)
        End Function

        Protected Overrides Sub LoadTable(ByVal Table As String)
            mvarFieldNames.AddRange({"Station_ID", "Date_Time", "PCode", "Result", "RCode", "Agency", "Station_Name", "Latitude", "Longitude"})
            Dim Doc As New XmlDocument
            Doc.Load(mvarFileName)
            For Each Org As XmlNode In Doc.SelectNodes("//*[local-name()='Organization']")
                Dim Agency As String = Text(Org, "OrganizationIdentifier")
                Dim Locations As New Dictionary(Of String, XmlNode)
                For Each Loc As XmlNode In Org.SelectNodes(".//*[local-name()='MonitoringLocation']")
                    Locations(Text(Loc, "MonitoringLocationIdentifier")) = Loc
                Next
                For Each Activity As XmlNode In Org.SelectNodes(".//*[local-name()='Activity']")
                    Dim Station As String = Text(Activity, "ActivityDescription/MonitoringLocationIdentifier")
                    Dim Loc As XmlNode = Nothing
                    Locations.TryGetValue(Station, Loc)
                    Dim DateTime As String = (Text(Activity, "ActivityStartDate") & " " & Text(Activity, "ActivityStartTime/Time")).Trim
                    For Each Result As XmlNode In Activity.SelectNodes(".//*[local-name()='Result']")
                        Dim RCode As String = Text(Result, "MeasureQualifierCode")
                        If RCode = "" Then RCode = Text(Result, "ResultDetectionConditionText")
                        mvarRows.Add({Station, DateTime, Text(Result, "CharacteristicName"), Text(Result, "ResultMeasureValue"), RCode, Agency,
                                      Text(Loc, "MonitoringLocationName"), Text(Loc, "LatitudeMeasure"), Text(Loc, "LongitudeMeasure")})
                    Next
                Next
            Next
        End Sub
    End Class
End Namespace
