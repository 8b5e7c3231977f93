Imports System.Text
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 試験用のゲームフォルダを作る: 表の位置にマップ表を書いたEXEと data/Stage のファイル
''' </summary>
Friend Module TestGame
    ''' <summary>
    ''' MapDataRead and MapDataWrite find the map table at this offset, and tests step through it in
    ''' 200-byte records.
    ''' </summary>
    Friend Const TablePos As Integer = 1478672
    ''' <summary>
    ''' JobTests compares the decoded box text with this value exactly, so the trailing CrLf
    ''' matters.
    ''' </summary>
    Friend Const Script As String = "#0100" & vbCrLf & "<MSGこんにちは<NOD<END" & vbCrLf

    Private Sub Put(R() As Byte, Offset As Integer, Text As String)
        ' Put does not cut the text short, so a caller must keep it within its field's width.
        Encoding.GetEncoding("Shift_JIS").GetBytes(Text).CopyTo(R, Offset)
    End Sub

    ''' <summary>
    ''' 一件200バイトのレコード
    ''' </summary>
    Friend Function Record(TileSet As String, IDName As String, DrawingMode As Byte, BackGround As String, NPCSet1 As String, NPCSet2 As String, BossSet As Byte, MapName As String) As Byte()
        Dim R(199) As Byte
        ' The field widths are: tile set 32, ID name 32, mode byte at 64, background 32, each NPC
        ' set 32, boss byte at 164, map name from 165 to the end.
        Put(R, 0, TileSet) : Put(R, 32, IDName) : R(64) = DrawingMode : Put(R, 68, BackGround)
        Put(R, 100, NPCSet1) : Put(R, 132, NPCSet2) : R(164) = BossSet : Put(R, 165, MapName)
        Return R
    End Function

    ''' <summary>
    ''' レコードの後に終わりの印(255が200個)を置き、その後に一件分の余白を残す
    ''' </summary>
    Friend Function MakeExe(Dir As String, ParamArray Records()() As Byte) As String
        ' For 3 records, the file is TablePos plus 600 bytes of records, 200 bytes of marker and
        ' 200 spare bytes.
        Dim Bytes(TablePos + 200 * Records.Length + 399) As Byte
        For i As Integer = 0 To Records.Length - 1
            Records(i).CopyTo(Bytes, TablePos + 200 * i)
        Next
        For i As Integer = 0 To 199
            Bytes(TablePos + 200 * Records.Length + i) = 255
        Next
        ' The name is always Game.exe, so a second call in the same folder overwrites the first.
        Dim Exe As String = Path.Combine(Dir, "Game.exe")
        File.WriteAllBytes(Exe, Bytes)
        Return Exe
    End Function

    Friend Function NewDir() As String
        ' A random name keeps each test's folder apart from the others.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' マップ Start と Cave (間に "\empty")。Start だけ .pxe と .tsc を持つ。
    ''' </summary>
    Friend Function MakeGame() As String
        Dim Dir As String = NewDir()
        Dim Stage As String = Directory.CreateDirectory(Path.Combine(Dir, "data", "Stage")).FullName
        ' &H20 は列のないフラグ
        WritePXE(Path.Combine(Stage, "Start.pxe"), {New Sprite With {.X = 1, .Y = 2, .FragID = 100, .EventID = 200, .SpriteID = 46, .Frag = &H4120}})
        File.WriteAllBytes(Path.Combine(Stage, "Start.tsc"), EncodeStr(Script))
        ' Because the middle record is "\empty", the grid shows two maps with MapIndex 0 and 1.
        Return MakeExe(Dir, Record("Pens", "Start", 1, "bkBlue", "Guest", "0", 0, "始まり"),
                       Record("Cave", "\empty", 0, "", "", "", 0, ""),
                       Record("Cave", "Cave", 2, "bkGreen", "Cemet", "Hey", 3, "洞窟"))
    End Function
End Module
