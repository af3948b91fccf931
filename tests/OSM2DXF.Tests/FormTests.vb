Imports System.ComponentModel
Imports System.Windows.Forms
Imports OSM2DXF
Imports Xunit

' Forms must not run on two threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    ' From a timer that ticks inside the loop that Run starts (a modal one, or the program's own),
    ' hands each open form to Handle until it answers True.
    Private Shared Sub WhileRunning(Run As Action, Handle As Func(Of Form, Boolean))
        Dim Ticker As New Timer With {.Interval = 200}
        AddHandler Ticker.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If Handle(f) Then
                        Ticker.Stop()
                        Exit For
                    End If
                Next
            End Sub
        Ticker.Start()
        Run()
        Ticker.Stop()
    End Sub

    <Fact>
    Public Sub StartOpensMainFormWithHowToAndEndsWhenClosed()
        Dim Shown As String = Nothing
        WhileRunning(Sub() Global.OSM2DXF.My.MyApplication.Main(New String() {}),
                     Function(f)
                         If TypeOf f IsNot frmMain Then Return False
                         Shown = CType(f, frmMain).Label3.Text
                         f.Close()
                         Return True
                     End Function)
        Assert.False(String.IsNullOrEmpty(Shown))
        Assert.Equal(New ComponentResourceManager(GetType(frmMain)).GetString("Label3.Text"), Shown)
    End Sub
End Class
