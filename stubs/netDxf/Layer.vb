' Stands in for the netDxf library: a layer, known by its name.
Namespace Tables
    Public Class Layer
        Public Name As String
        Public Sub New(ByVal Name As String)
            Me.Name = Name
        End Sub
    End Class
End Namespace
