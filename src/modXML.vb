' Reads an attribute's text, falling back to the caller's default when the lookup throws, as a
' missing attribute does.
Imports System.Xml

Module modXML
    Public Function GetAttributeValue(ByRef Node As XmlNode, ByVal Attribute As String, ByVal DefaultValue As Object) As Object
        Try
            Return Node.Attributes(Attribute).Value
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function
End Module
