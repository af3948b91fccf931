' Reads an OpenStreetMap XML file and writes chosen features to a DXF drawing. cmdProcess_Click
' loads every node and way into dictionaries keyed by ID. It also collects a sorted set of
' "key-value" layer names from their tags and shows it in listTypes. cmdExtract_Click reads those
' shared dictionaries, so it needs processing to have run first. It turns nodes with selected tags
' into points and matching ways into polylines, each on the layer named after its tag. Confirming
' a file in the open dialog triggers processing straight away.
Imports System.IO

Public Class frmMain
    Private colNodes As New Dictionary(Of Int64, OSMNode)
    Private colWays As New Dictionary(Of Int64, OSMWay)
    ''' <summary>
    ''' Used as a sorted set: key and value are the same layer name, so listTypes fills in
    ''' alphabetical order.
    ''' </summary>
    Private colLayers As New SortedDictionary(Of String, String)

    Private Sub cmdProcess_Click(sender As System.Object, e As System.EventArgs) Handles cmdProcess.Click

        If File.Exists(txtFilename.Text) Then

            ' Whether the name was picked or typed, "map.osm" and "MAP.OSM" give "map.dxf" and "MAP.dxf".
            txtDXFFilename.Text = Path.ChangeExtension(txtFilename.Text, ".dxf")

            ' Cleanup.
            colNodes.Clear()
            colWays.Clear()
            colLayers.Clear()

            Dim XMLFile As New Xml.XmlDocument

            XMLFile.Load(txtFilename.Text)

            Dim ndNodes As Xml.XmlNodeList
            ndNodes = XMLFile.SelectNodes("/osm/node")
            For Each n As Xml.XmlNode In ndNodes
                Dim nd As New OSMNode(n)
                ' Dictionary.Add throws if two nodes share an ID.
                colNodes.Add(nd.ID, nd)
            Next

            Dim ndWays As Xml.XmlNodeList
            ndWays = XMLFile.SelectNodes("/osm/way")
            For Each n As Xml.XmlNode In ndWays
                ' Each way is given the completed node dictionary, so the node loop has to finish
                ' first.
                Dim nw As New OSMWay(n, colNodes)
                colWays.Add(nw.ID, nw)
            Next

            ' Add Way Layers
            For Each w As KeyValuePair(Of Int64, OSMWay) In colWays
                For Each t As KeyValuePair(Of String, OSMTag) In w.Value.Tags
                    Select Case t.Key
                        ' Tags with these keys make no layer. Any other tag gives "key-value",
                        ' e.g. highway=residential gives "highway-residential".
                        Case "name", "capacity", "source", "voltage", "note", "maxspeed", "lanes", "layer"
                        Case Else
                            Dim lay As String
                            lay = t.Value.Key & "-" & t.Value.Value
                            If Not colLayers.ContainsKey(lay) Then
                                colLayers.Add(lay, lay)
                            End If
                    End Select
                Next
            Next

            ' Add Node Layers
            For Each n As KeyValuePair(Of Int64, OSMNode) In colNodes
                For Each t As KeyValuePair(Of String, OSMTag) In n.Value.Tags
                    Select Case t.Key
                        Case "name", "capacity", "source", "voltage", "note", "maxspeed", "lanes", "layer"
                        Case Else
                            Dim lay As String
                            lay = t.Value.Key & "-" & t.Value.Value
                            If Not colLayers.ContainsKey(lay) Then
                                colLayers.Add(lay, lay)
                            End If
                    End Select
                Next
            Next

            listTypes.Items.Clear()
            For Each lay As KeyValuePair(Of String, String) In colLayers
                listTypes.Items.Add(lay.Key)
            Next

        Else
            MsgBox(txtFilename.Text & " can't be found!")
        End If

    End Sub

    Private Sub cmdExtract_Click(sender As System.Object, e As System.EventArgs) Handles cmdExtract.Click

        Dim colSelectedTypes As New Dictionary(Of String, String)
        For Each s In listTypes.SelectedItems
            ' Held as a dictionary so each tag's layer name can be looked up directly during
            ' extraction.
            colSelectedTypes.Add(s, s)
        Next

        Dim newDxf As New netDxf.DxfDocument

        Dim x As Double = 0
        Dim y As Double = 0

        For Each node As KeyValuePair(Of Int64, OSMNode) In colNodes
            Dim n As OSMNode = node.Value
            For Each t As KeyValuePair(Of String, OSMTag) In n.Tags
                ' A point is tried for every tag, so a node with two selected tags yields two
                ' points on different layers.
                Dim pnt As New netDxf.Entities.Point
                If colSelectedTypes.ContainsKey(t.Value.Key & "-" & t.Value.Value) Then
                    ConvertToUTM(node.Value.Lon, node.Value.Lat, x, y)
                    pnt.Location = New netDxf.Vector3f(x, y, 0)
                    pnt.Layer = New netDxf.Tables.Layer(t.Value.Key & "-" & t.Value.Value)
                    Debug.Print("Adding entity to layer " & pnt.Layer.Name)
                    newDxf.AddEntity(pnt)
                End If
            Next
        Next

        For Each way As KeyValuePair(Of Int64, OSMWay) In colWays
            Dim w As OSMWay = way.Value
            Dim bAdded As Boolean = False
            For Each t As KeyValuePair(Of String, OSMTag) In w.Tags
                ' bAdded makes each way appear at most once, on the layer of its first selected
                ' tag in Tags order. Later matching tags are ignored.
                If Not bAdded Then
                    ' The polyline is rebuilt from all the way's nodes for each tag until one
                    ' matches.
                    Dim p As New netDxf.Entities.Polyline
                    For Each node In w.Nodes
                        Dim pl As New netDxf.Entities.PolylineVertex
                        ConvertToUTM(node.Value.Lon, node.Value.Lat, x, y)
                        pl.Location = New netDxf.Vector2f(x, y)
                        p.Vertexes.Add(pl)
                    Next
                    If colSelectedTypes.ContainsKey(t.Value.Key & "-" & t.Value.Value) Then
                        p.Layer = New netDxf.Tables.Layer(t.Value.Key & "-" & t.Value.Value)
                        Debug.Print("Adding entity to layer " & p.Layer.Name)
                        newDxf.AddEntity(p)
                        bAdded = True
                    End If
                End If
            Next
        Next

        newDxf.Save(txtDXFFilename.Text, netDxf.Header.DxfVersion.AutoCad2007)
        ' The reported total is points plus polylines in the document.
        MsgBox("Saved file " & txtDXFFilename.Text & " with " & newDxf.Points.Count + newDxf.Polylines.Count & " objects.")

    End Sub

    Private Sub cmdCRTFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdCRTFile.Click

        Dim strFilename As String
        ' Replace is case-sensitive and hits every ".dxf" in the path, e.g. "maps\area.dxf"
        ' becomes "maps\area.crt".
        strFilename = txtDXFFilename.Text.Replace(".dxf", ".crt")

        ' False overwrites any existing file rather than appending.
        Dim sw As New IO.StreamWriter(strFilename, False)
        For Each s In listTypes.SelectedItems
            ' Each selected layer gets one line: "0.0 " followed by its name.
            sw.WriteLine("0.0 " & s)
        Next
        sw.Flush()
        sw.Close()

    End Sub

    Private Sub cmdOpenFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenFile.Click

        ' The chosen file is handled in ofdFile_FileOk, which fires only when the user confirms a
        ' selection.
        ofdFile.ShowDialog(Me)

    End Sub

    Private Sub ofdFile_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ofdFile.FileOk

        txtFilename.Text = ofdFile.FileName
        ' Calling the handler directly loads the file and fills listTypes without a second click.
        cmdProcess_Click(cmdProcess, EventArgs.Empty)

    End Sub
    
End Class
