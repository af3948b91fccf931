' Builds an OpenStreetMap way from its XML element and links each nd reference to an OSMNode
' already in the dictionary passed in. Nodes must therefore be parsed before the ways that use
' them. Attributes and tags are read the same way as in OSMNode.
Imports System.Xml

Public Class OSMWay
    Public ID As Integer
    Public Timestamp As Date
    Public UID As Integer
    Public User As String
    Public Visible As Boolean
    Public Version As Integer
    Public Changeset As Integer
    ''' <summary>
    ''' Each pair keeps a node's ID next to the same OSMNode object that the main dictionary holds,
    ''' in nd order.
    ''' </summary>
    Public Nodes As New List(Of KeyValuePair(Of Long, OSMNode))
    Public Tags As New Dictionary(Of String, OSMTag)
    Public Sub New(ByRef Way As XmlNode, ByRef MainNodeList As Dictionary(Of Long, OSMNode))
        Me.ID = GetAttributeValue(Way, "id", 0)
        Me.Timestamp = GetAttributeValue(Way, "timestamp", Now)
        Me.UID = GetAttributeValue(Way, "uid", 0)
        Me.User = GetAttributeValue(Way, "user", "")
        Me.Visible = GetAttributeValue(Way, "visible", True)
        Me.Version = GetAttributeValue(Way, "version", 0)
        Me.Changeset = GetAttributeValue(Way, "changeset", 0)
        Dim NodeList As XmlNodeList = Way.SelectNodes("nd")
        For Each iNode As XmlNode In NodeList
            Dim ID As Long = GetAttributeValue(iNode, "ref", -1)
            ' A missing ref yields -1 and is skipped, and a ref that is absent from MainNodeList
            ' is dropped without error.
            If ID > -1 Then
                If MainNodeList.ContainsKey(ID) Then
                    ' A repeated reference, such as the closing node of a loop, is kept in its place.
                    Me.Nodes.Add(New KeyValuePair(Of Long, OSMNode)(ID, MainNodeList(ID)))
                End If
            End If
        Next
        Dim TagNodes As XmlNodeList = Way.SelectNodes("tag")
        For Each TagNode As XmlNode In TagNodes
            Dim Tag As New OSMTag(TagNode)
            If Tag.Key.Length > 0 Then Me.Tags.Add(Tag.Key, Tag)
        Next
    End Sub
End Class
