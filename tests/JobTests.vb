''' <summary>
''' 起動したプログラムでの仕事を、フォーム fraglist を通して試す
''' </summary>
Public Class JobTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own form and a fresh game
    ''' folder.
    ''' </summary>
    Private ReadOnly Form As New fraglist
    Private ReadOnly Exe As String = MakeGame()

    ''' <summary>
    ''' Exepath is shared module state and carries over between tests, so it is reset here. The
    ''' settings file is also deleted, so the next test starts without a saved path.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        File.Delete(Form.SettingPath)
        Exepath = Nothing
        Directory.Delete(Path.GetDirectoryName(Exe), True)
    End Sub

    Private Function Stage(Name As String) As String
        Return Path.Combine(Path.GetDirectoryName(Exe), "data", "Stage", Name)
    End Function

    ''' <summary>
    ''' This returns the raw cell Values, not FormattedValue, so Integers and strings are compared
    ''' as stored.
    ''' </summary>
    Private Function RowValues(Grid As DataGridView, Row As Integer) As Object()
        Return Grid.Rows(Row).Cells.Cast(Of DataGridViewCell).Select(Function(C) C.Value).ToArray
    End Function

    ''' <summary>
    ''' Show runs Load first; ChooseExe then reads the table, and the first row becomes current.
    ''' </summary>
    Private Sub Open()
        Form.Show()
        Form.ChooseExe(Exe)
    End Sub

    <Fact>
    Sub Start_WithoutSettingsFile_OpensEmpty()
        Form.Show()
        Assert.Equal(0, Form.MapGrid.Rows.Count)
    End Sub

    <Fact>
    Sub Start_ReadsExeFromSettingsFile()
        ' The settings file is written before Show, so Load reads it.
        Makesetting(Form.SettingPath, {"Exe"}, {Exe})
        Form.Show()
        Assert.Equal(Exe, Exepath)
        Assert.Equal(2, Form.MapGrid.Rows.Count)
    End Sub

    <Fact>
    Sub ChooseExe_IsFoundAtNextStart()
        Open()
        ' Exepath is cleared so the second form can only get the path from the settings file.
        Exepath = Nothing
        Using NextStart As New fraglist
            NextStart.Show()
            Assert.Equal(Exe, Exepath)
            Assert.Equal(2, NextStart.MapGrid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Sub ReadMapTable_ShowsKeptMapsWithEnumNames()
        Open()
        ' The EXE holds three records, but the "\empty" one is skipped. Drawing mode 1 appears as
        ' the name "moveslow".
        Assert.Equal(New Object() {0, "Pens", "Start", "moveslow", "bkBlue", "Guest", "0", "NoSpecialBoss", "始まり"}, RowValues(Form.MapGrid, 0))
        Assert.Equal(New Object() {1, "Cave", "Cave", "followforground", "bkGreen", "Cemet", "Hey", "WeaponX", "洞窟"}, RowValues(Form.MapGrid, 1))
        Assert.True(Form.MapIndexColumn.ReadOnly)
    End Sub

    <Fact>
    Sub WriteMapTable_WritesEditedCellsAndReadsBack()
        Open()
        ' The cells are given strings; the write reads FormattedValue and parses "Core" back into
        ' the enum.
        Form.MapGrid.Rows(1).Cells(1).Value = "Sand"
        Form.MapGrid.Rows(1).Cells(7).Value = "Core"
        Form.MapWriteButton.PerformClick()
        Dim Maps() As Mapdata = Nothing
        MapDataRead(Exe, Maps)
        Assert.Equal({"Start", "Cave"}, Maps.Select(Function(M) M.IDName))
        Assert.Equal("Sand", Maps(1).TileSet)
        Assert.Equal(Mapdata.BossSets.Core, Maps(1).BossSet)
        Assert.Equal("Core", Form.MapGrid.Rows(1).Cells(7).Value)
    End Sub

    <Fact>
    Sub WriteMapTable_KeepsTableOrderWhenGridIsSorted()
        Open()
        ' After the descending sort, Cave is grid row 0, but its MapIndex still sends it to slot
        ' 1.
        Form.MapGrid.Sort(Form.MapIndexColumn, System.ComponentModel.ListSortDirection.Descending)
        Form.MapWriteButton.PerformClick()
        Dim Maps() As Mapdata = Nothing
        MapDataRead(Exe, Maps)
        Assert.Equal({"Start", "Cave"}, Maps.Select(Function(M) M.IDName))
    End Sub

    <Fact>
    Sub SelectingMap_ShowsItsSpritesAndScript()
        Open()
        ' チェック列は GetMyFrags の順: 0x1000, Killed, Search, ShowEnable, ShowUnEnable, Touch
        Assert.Equal(New Object() {1, 2, 100, 200, 46, False, False, False, False, True, True}, RowValues(Form.SpriteGrid, 0))
        Assert.Equal(Script, Form.TscBox.Text)
        ' Setting CurrentCell raises SelectionChanged. Cave has no stage files, so both views
        ' clear.
        Form.MapGrid.CurrentCell = Form.MapGrid.Rows(1).Cells(0)
        Assert.Equal(0, Form.SpriteGrid.Rows.Count)
        Assert.Equal("", Form.TscBox.Text)
    End Sub

    <Fact>
    Sub WritePxe_SavesEditsAndKeepsBitsWithoutColumn()
        Open()
        Form.SpriteGrid.Rows(0).Cells(0).Value = "9"
        ' Cell 5 is Frag0x1000 and cell 10 is TouchAfterScript.
        Form.SpriteGrid.Rows(0).Cells(5).Value = True
        Form.SpriteGrid.Rows(0).Cells(10).Value = False
        ' 結果を見せるメッセージボックスを閉じる
        Using T As New Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(O) O IsNot Form).ToArray
                                       F.Close()
                                   Next
                               End Sub
            T.Start()
            Form.PxeWriteButton.PerformClick()
        End Using
        Dim S As Sprite = ReadPXE(Stage("Start.pxe")).Single
        Assert.Equal(9, S.X)
        ' The original &H4120 gains &H1000 and loses Touch &H100; the &H20 bit with no column is
        ' kept.
        Assert.Equal(&H5020, CInt(S.Frag))
    End Sub

    <Fact>
    Sub WriteTsc_EncodesTheBoxText()
        Open()
        ' Writing and then decoding must give back exactly the text that was typed, including the
        ' Japanese characters.
        Form.TscBox.Text = "#0200" & vbCrLf & "<MSGさようなら<END"
        Form.TscWriteButton.PerformClick()
        Assert.Equal(Form.TscBox.Text, DecodeTsc(Stage("Start.tsc")))
    End Sub
End Class
