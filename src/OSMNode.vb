' Builds one OpenStreetMap node from its XML element. Each attribute comes through
' GetAttributeValue as text or the given default, and late-bound conversion turns it into the
' field's type. Child tag elements become OSMTag objects keyed by their k value.
Imports System.Xml
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations
Public Class OSMNode
    Public ID As Long
    Public Timestamp As Date
    Public UID As Integer
    Public User As String
    Public Visible As Boolean
    Public Version As Integer
    Public Changeset As Integer
    Public Lat As Double
    Public Lon As Double
    Public Tags As New Dictionary(Of String, OSMTag)
    Public Sub New(ByRef Node As XmlNode)
        Me.ID = GetAttributeValue(Node, "id", 0)
        Me.Timestamp = GetAttributeValue(Node, "timestamp", Now)
        Me.UID = GetAttributeValue(Node, "uid", 0)
        Me.User = GetAttributeValue(Node, "user", "")
        ' A missing visible attribute reads as False here, while OSMWay falls back to True.
        Me.Visible = GetAttributeValue(Node, "visible", False)
        Me.Version = GetAttributeValue(Node, "version", 0)
        Me.Changeset = GetAttributeValue(Node, "changeset", 0)
        ' A node without lat or lon lands at 0. XmlConvert reads the decimal point whatever the culture.
        Me.Lat = XmlConvert.ToDouble(GetAttributeValue(Node, "lat", 0))
        Me.Lon = XmlConvert.ToDouble(GetAttributeValue(Node, "lon", 0))
        Dim TagNodes As XmlNodeList = Node.SelectNodes("tag")
        For Each TagNode As XmlNode In TagNodes
            Dim Tag As New OSMTag(TagNode)
            ' Tags whose key is empty are skipped, and a second tag with the same key makes
            ' Dictionary.Add throw.
            If Tag.Key.Length > 0 Then Me.Tags.Add(Tag.Key, Tag)
        Next
    End Sub
End Class
