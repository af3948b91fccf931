Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports OSM2DXF
Imports Xunit

' Forms must not run on two threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    ' Node 1 carries two listed tags and a name; way 10 closes its loop on node 1 and carries two tags.
    Private Const Osm As String =
        "<osm>" &
        "<node id=""1"" lat=""51.5"" lon=""-0.12""><tag k=""amenity"" v=""pub""/><tag k=""building"" v=""yes""/><tag k=""name"" v=""Crown""/></node>" &
        "<node id=""2"" lat=""51.501"" lon=""-0.121""/>" &
        "<node id=""3"" lat=""51.502"" lon=""-0.119""><tag k=""highway"" v=""bus_stop""/></node>" &
        "<way id=""10""><nd ref=""1""/><nd ref=""2""/><nd ref=""3""/><nd ref=""1""/><tag k=""building"" v=""yes""/><tag k=""highway"" v=""residential""/></way>" &
        "<way id=""11""><nd ref=""2""/><nd ref=""3""/><tag k=""highway"" v=""residential""/><tag k=""maxspeed"" v=""30""/></way>" &
        "</osm>"

    Private Shared Function WriteOsm(Optional Name As String = "map.osm") As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Dim FileName As String = Path.Combine(Folder, Name)
        File.WriteAllText(FileName, Osm)
        Return FileName
    End Function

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
        Try
            Run()
        Finally
            Ticker.Stop()
        End Try
    End Sub

    ' Closes the message box that Click opens and returns its text.
    Private Shared Function CloseMessage(Click As Action) As String
        Dim Text As String = Nothing
        WhileRunning(Click, Function(f)
                                If TypeOf f Is frmMain Then Return False
                                Text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                f.Close()
                                Return True
                            End Function)
        Return Text
    End Function

    ' Shows the form with the OSM file's name typed in, as without the file dialog.
    Private Shared Function ShownForm(OsmFile As String) As frmMain
        Dim frm As New frmMain
        frm.Show()
        frm.txtFilename.Text = OsmFile
        Return frm
    End Function

    Private Shared Sub SelectTypes(frm As frmMain, ParamArray Types() As String)
        frm.cmdProcess.PerformClick()
        For Each t In Types
            frm.listTypes.SelectedItems.Add(t)
        Next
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

    <Fact>
    Public Sub PickFileFillsNamesAndListsTypes()
        ' An upper-case extension, which the DXF name must not keep.
        Dim OsmFile As String = WriteOsm("MAP.OSM")
        Using frm As New frmMain
            frm.Show()
            ' Mono's file dialog is a form: its file-name box is the first empty ComboBox.
            WhileRunning(Sub() frm.cmdOpenFile.PerformClick(),
                         Function(Dialog)
                             If TypeOf Dialog Is frmMain Then Return False
                             Dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = OsmFile
                             Dialog.Controls.OfType(Of Button)().First(Function(c) c.Text = "Open").PerformClick()
                             Return True
                         End Function)
            Assert.Equal(OsmFile, frm.txtFilename.Text)
            Assert.Equal(Path.Combine(Path.GetDirectoryName(OsmFile), "MAP.dxf"), frm.txtDXFFilename.Text)
            Assert.Equal(4, frm.listTypes.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ProcessListsEachTypeOnceSortedAndReportsMissingFile()
        Using frm As frmMain = ShownForm(WriteOsm())
            frm.cmdProcess.PerformClick()
            Assert.Equal(New String() {"amenity-pub", "building-yes", "highway-bus_stop", "highway-residential"},
                         frm.listTypes.Items.Cast(Of String)().ToArray())
            Assert.Equal(Path.ChangeExtension(frm.txtFilename.Text, ".dxf"), frm.txtDXFFilename.Text)

            frm.txtFilename.Text = Path.Combine(Path.GetTempPath(), "missing.osm")
            Dim Message As String = CloseMessage(Sub() frm.cmdProcess.PerformClick())
            Assert.Equal(frm.txtFilename.Text & " can't be found!", Message)
            Assert.Equal(4, frm.listTypes.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExtractWritesPointsAndPolylinesOnTheirLayers()
        ' Where the decimal separator is a comma, the file's coordinates must read the same.
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using frm As frmMain = ShownForm(WriteOsm())
                SelectTypes(frm, "building-yes", "highway-residential")
                Dim Message As String = CloseMessage(Sub() frm.cmdExtract.PerformClick())
                Assert.Equal("Saved file " & frm.txtDXFFilename.Text & " with 3 objects.", Message)

                ' The DXF file is pairs of lines: a group code, then its value.
                Dim Lines() As String = File.ReadAllLines(frm.txtDXFFilename.Text).Select(Function(l) l.Trim()).ToArray()
                Dim Pairs = Enumerable.Range(0, Lines.Length \ 2).Select(Function(i) Tuple.Create(Lines(2 * i), Lines(2 * i + 1))).ToList()
                Dim Layers = Pairs.Where(Function(p) p.Item1 = "2").Select(Function(p) p.Item2).ToList()
                Assert.Contains("building-yes", Layers)
                Assert.Contains("highway-residential", Layers)
                Dim Entities = Pairs.Where(Function(p) p.Item1 = "0").Select(Function(p) p.Item2).ToList()
                Assert.Single(Entities.Where(Function(e) e = "POINT"))
                Assert.Equal(2, Entities.Where(Function(e) e = "POLYLINE").Count())
                ' Way 10's closing node is its fourth vertex.
                Assert.Equal(4 + 2, Entities.Where(Function(e) e = "VERTEX").Count())

                ' Node 1, longitude -0.12 and latitude 51.5, lies in UTM zone 30N.
                Dim Point As Integer = Pairs.FindIndex(Function(p) p.Item2 = "POINT")
                Assert.Equal("building-yes", Pairs(Point + 1).Item2)
                Assert.InRange(CDbl(Val(Pairs(Point + 2).Item2)), 699889.0, 699891.0)
                Assert.InRange(CDbl(Val(Pairs(Point + 3).Item2)), 5709362.0, 5709364.0)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub ConvertToUTMUsesTheZoneAndHemisphereOfThePoint()
        Dim x, y As Double
        ' On the central meridian of zone 31, 45 degrees south: the false northing less the
        ' meridian arc to 45 degrees, scaled by 0.9996.
        ConvertToUTM(3, -45, x, y)
        Assert.InRange(x, 499999.0, 500001.0)
        Assert.InRange(y, 5017049.0, 5017051.0)
    End Sub

    <Fact>
    Public Sub CRTFileListsSelectedTypesInListOrder()
        Using frm As frmMain = ShownForm(WriteOsm())
            SelectTypes(frm, "highway-residential", "amenity-pub")
            frm.cmdCRTFile.PerformClick()
            Assert.Equal(New String() {"0.0 amenity-pub", "0.0 highway-residential"},
                         File.ReadAllLines(frm.txtDXFFilename.Text.Replace(".dxf", ".crt")))
        End Using
    End Sub
End Class
