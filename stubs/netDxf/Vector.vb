' Stands in for the netDxf library: the vectors that frmMain builds.
Public Class Vector2f
    Public X As Single
    Public Y As Single
    Public Sub New(ByVal X As Single, ByVal Y As Single)
        Me.X = X
        Me.Y = Y
    End Sub
End Class

Public Class Vector3f
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        Me.X = X
        Me.Y = Y
        Me.Z = Z
    End Sub
End Class
