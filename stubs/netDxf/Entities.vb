' Stands in for the netDxf library: the entities that frmMain adds to a drawing.
Namespace Entities
    Public Class Point
        Public Location As Vector3f
        Public Layer As Tables.Layer
    End Class

    Public Class Polyline
        Public Vertexes As New List(Of PolylineVertex)
        Public Layer As Tables.Layer
    End Class

    Public Class PolylineVertex
        Public Location As Vector2f
    End Class
End Namespace
