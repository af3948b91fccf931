' Holds one key/value pair read from the k and v attributes of a tag element.
Imports System.Xml

Public Class OSMTag
    Public Key As String
    Public Value As String
    Public Sub New(ByRef Node As XmlNode)
        Me.Key = GetAttributeValue(Node, "k", 0)
        Me.Value = GetAttributeValue(Node, "v", Now)
    End Sub
End Class
