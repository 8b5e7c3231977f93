Imports System.IO
Public Class fraglist
    ''' <summary>
    ''' The settings file sits beside the running application's executable. JobTests deletes it on
    ''' dispose, so each test starts without a saved EXE path.
    ''' </summary>
    Friend ReadOnly SettingPath As String = Path.Combine(My.Application.Info.DirectoryPath, "setting.ini")
    ' チェック列の並び(GetMyFragsと同じ順)
    Private ReadOnly FragColumns() As Sprite.Frags = {Sprite.Frags.Frag0x1000, Sprite.Frags.KilledAfterScript, Sprite.Frags.SearchAfterScript, Sprite.Frags.ShowFragEnable, Sprite.Frags.ShowFragUnEnable, Sprite.Frags.TouchAfterScript}

    ''' <summary>
    ''' Readsetting fills the shared Exepath from the "Exe" key. VB treats a Nothing string as equal
    ''' to "", so an unset or empty path skips the table read and the map grid stays empty.
    ''' </summary>
    Private Sub fraglist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Readsetting(SettingPath, {"Exe"})
        If Exepath <> "" Then ReadMapTable()
    End Sub

    Private Sub ExeButton_Click(sender As Object, e As EventArgs) Handles ExeButton.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then ChooseExe(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' The path is saved before the table is read, so the next start finds it even if reading
    ''' fails. Tests call this directly instead of going through the dialog.
    ''' </summary>
    Friend Sub ChooseExe(FileName As String)
        Exepath = FileName
        Makesetting(SettingPath, {"Exe"}, {Exepath})
        ReadMapTable()
    End Sub

    ''' <summary>
    ''' MapDataRead fills Maps by reference. The rows are cleared first, so reading again after a
    ''' write replaces the grid instead of appending to it.
    ''' </summary>
    Private Sub ReadMapTable()
        Dim Maps() As Mapdata = Nothing
        MapDataRead(Exepath, Maps)
        MapGrid.Rows.Clear()
        For Each M As Mapdata In Maps
            ' 行を選んだ時点で値が入っているように、値を入れてから加える
            Dim Row As New DataGridViewRow
            ' The cell order 0..8 must match the indexes MapWriteButton_Click reads. Both enums
            ' are stored as their names so that Enum.Parse can turn them back into values.
            Row.CreateCells(MapGrid, M.MapIndex, M.TileSet, M.IDName, M.DrawingMode.ToString, M.BackGround, M.NPCSet1, M.NPCSet2, M.BossSet.ToString, M.MapName)
            MapGrid.Rows.Add(Row)
        Next
    End Sub

    Private Sub MapWriteButton_Click(sender As Object, e As EventArgs) Handles MapWriteButton.Click
        ' The array has one slot per row, and each row is written at its MapIndex from cell 0, not
        ' at its grid position. This relies on MapDataRead numbering the kept maps 0..n-1 with no
        ' gaps; for example, a grid sorted descending still writes Start to slot 0.
        Dim Maps(MapGrid.Rows.Count - 1) As Mapdata
        For Each Row As DataGridViewRow In MapGrid.Rows
            Dim C As DataGridViewCellCollection = Row.Cells
            ' 並べ替えても番号の位置に書く
            Maps(C(0).Value) = New Mapdata With {.TileSet = C(1).FormattedValue, .IDName = C(2).FormattedValue,
                .DrawingMode = [Enum].Parse(GetType(Mapdata.bkDrawmode), C(3).FormattedValue), .BackGround = C(4).FormattedValue,
                .NPCSet1 = C(5).FormattedValue, .NPCSet2 = C(6).FormattedValue,
                .BossSet = [Enum].Parse(GetType(Mapdata.BossSets), C(7).FormattedValue), .MapName = C(8).FormattedValue}
        Next
        ' The table is read back after writing, so the grid shows the values as they were stored,
        ' with enum names restored.
        MapDataWrite(Exepath, Maps)
        ReadMapTable()
    End Sub

    ''' <summary>
    ''' 選択中のマップのファイル: EXEのフォルダ\data\Stage\ID名 + Ext
    ''' </summary>
    Private Function StagePath(Ext As String) As String
        ' CurrentRow must not be Nothing. For example, ID name "Start" with ".pxe" gives <EXE
        ' folder>\data\Stage\Start.pxe.
        Return Path.Combine(Path.GetDirectoryName(Exepath), "data", "Stage", MapGrid.CurrentRow.Cells(2).FormattedValue & Ext)
    End Function

    Private Sub MapGrid_SelectionChanged(sender As Object, e As EventArgs) Handles MapGrid.SelectionChanged
        ' SelectionChanged also fires while the rows are cleared or refilled, when there is no
        ' current row.
        If MapGrid.CurrentRow Is Nothing Then Exit Sub
        ' Both views are cleared first, so a map without .pxe or .tsc files shows empty instead of
        ' the previous map's data.
        SpriteGrid.Rows.Clear()
        TscBox.Text = ""
        Dim Pxe As String = StagePath(".pxe"), Tsc As String = StagePath(".tsc")
        If File.Exists(Pxe) Then
            For Each S As Sprite In ReadPXE(Pxe)
                ' F(0)..F(5) follow the same order as FragColumns, which is also the order of grid
                ' columns 5..10.
                Dim F() As Boolean = S.GetMyFrags
                ' 列のないフラグも書き戻すために元の値をTagに残す
                SpriteGrid.Rows(SpriteGrid.Rows.Add(S.X, S.Y, S.FragID, S.EventID, S.SpriteID, F(0), F(1), F(2), F(3), F(4), F(5))).Tag = S.Frag
            Next
        End If
        If File.Exists(Tsc) Then TscBox.Text = DecodeTsc(Tsc)
    End Sub

    Private Sub PxeWriteButton_Click(sender As Object, e As EventArgs) Handles PxeWriteButton.Click
        Dim Spr(SpriteGrid.Rows.Count - 1) As Sprite
        For i As Integer = 0 To Spr.Length - 1
            Dim C As DataGridViewCellCollection = SpriteGrid.Rows(i).Cells
            ' The cell values are converted implicitly; for example, the string "9" becomes X = 9.
            ' Frag starts from the original value kept in Tag.
            Spr(i) = New Sprite With {.X = C(0).Value, .Y = C(1).Value, .FragID = C(2).Value, .EventID = C(3).Value, .SpriteID = C(4).Value, .Frag = SpriteGrid.Rows(i).Tag}
            ' Each checkbox only sets or clears its own bit. For example, &H4120 with 0x1000
            ' checked becomes &H5120; clearing Touch (&H100) then gives &H5020, and the &H20 bit
            ' survives.
            For j As Integer = 0 To FragColumns.Length - 1
                If C(5 + j).Value Then
                    Spr(i).Frag = Spr(i).Frag Or FragColumns(j)
                Else
                    Spr(i).Frag = Spr(i).Frag And Not FragColumns(j)
                End If
            Next
        Next
        ' WritePXE returns a log text, which is shown to the user here.
        MsgBox(WritePXE(StagePath(".pxe"), Spr))
    End Sub

    Private Sub TscWriteButton_Click(sender As Object, e As EventArgs) Handles TscWriteButton.Click
        ' False means the file is overwritten, not appended to.
        My.Computer.FileSystem.WriteAllBytes(StagePath(".tsc"), EncodeStr(TscBox.Text), False)
    End Sub
End Class
