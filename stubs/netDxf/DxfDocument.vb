' Stands in for the netDxf library: collects points and polylines and saves them as an ASCII DXF file.
Imports System.Globalization
Imports System.IO

Namespace Header
    Public Enum DxfVersion
        AutoCad2007
    End Enum
End Namespace

Public Class DxfDocument
    Public Points As New List(Of Entities.Point)
    Public Polylines As New List(Of Entities.Polyline)

    Public Sub AddEntity(ByVal Entity As Entities.Point)
        Points.Add(Entity)
    End Sub

    Public Sub AddEntity(ByVal Entity As Entities.Polyline)
        Polylines.Add(Entity)
    End Sub

    ''' <summary>
    ''' Writes a HEADER with the version, a LAYER table with each layer used, and the ENTITIES.
    ''' AutoCad2007, the only version here, is "AC1021".
    ''' </summary>
    Public Sub Save(ByVal FileName As String, ByVal Version As Header.DxfVersion)
        Dim Layers As New List(Of String)
        For Each Name In Points.Select(Function(p) p.Layer.Name).Concat(Polylines.Select(Function(p) p.Layer.Name))
            If Not Layers.Contains(Name) Then Layers.Add(Name)
        Next
        Using sw As New StreamWriter(FileName, False)
            Dim Pair = Sub(Code As Integer, Value As Object)
                           sw.WriteLine(Code.ToString().PadLeft(3))
                           sw.WriteLine(If(TypeOf Value Is Single, CSng(Value).ToString("R", CultureInfo.InvariantCulture), Value))
                       End Sub
            ' Unlike netDxf, whose Save also writes entity handles and other tables such as line
            ' types and block records, this stub writes only the version header, a LAYER table and
            ' the entities.
            Pair(0, "SECTION") : Pair(2, "HEADER")
            Pair(9, "$ACADVER") : Pair(1, "AC1021")
            Pair(0, "ENDSEC")
            Pair(0, "SECTION") : Pair(2, "TABLES")
            Pair(0, "TABLE") : Pair(2, "LAYER") : Pair(70, Layers.Count)
            For Each Name In Layers
                Pair(0, "LAYER") : Pair(2, Name) : Pair(70, 0) : Pair(62, 7) : Pair(6, "CONTINUOUS")
            Next
            Pair(0, "ENDTAB")
            Pair(0, "ENDSEC")
            Pair(0, "SECTION") : Pair(2, "ENTITIES")
            For Each p In Points
                Pair(0, "POINT") : Pair(8, p.Layer.Name)
                Pair(10, p.Location.X) : Pair(20, p.Location.Y) : Pair(30, p.Location.Z)
            Next
            For Each p In Polylines
                Pair(0, "POLYLINE") : Pair(8, p.Layer.Name) : Pair(66, 1)
                Pair(10, 0.0F) : Pair(20, 0.0F) : Pair(30, 0.0F) : Pair(70, 0)
                For Each v In p.Vertexes
                    Pair(0, "VERTEX") : Pair(8, p.Layer.Name)
                    Pair(10, v.Location.X) : Pair(20, v.Location.Y) : Pair(30, 0.0F)
                Next
                Pair(0, "SEQEND") : Pair(8, p.Layer.Name)
            Next
            Pair(0, "ENDSEC")
            Pair(0, "EOF")
        End Using
    End Sub
End Class
