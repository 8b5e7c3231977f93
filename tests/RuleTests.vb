''' <summary>
''' 仕事が頼るモジュールの決まり: マップ表、.pxe、.tsc、設定ファイル
''' </summary>
Public Class RuleTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets a new temporary folder, which Dispose deletes.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Sub MapDataRead_SkipsEmptyRecordsAndStopsAtEndMarker()
        Dim Maps() As Mapdata = Nothing
        ' With no records, the end marker lies right at TablePos, and Maps comes back empty rather
        ' than Nothing.
        MapDataRead(MakeExe(Dir), Maps)
        Assert.Empty(Maps)
        ' Drawing mode byte 7 and boss byte 9 come back as balcony and Ballos.
        MapDataRead(MakeExe(Dir, Record("Pens", "Start", 7, "bk", "", "", 9, "始まり"), Record("x", "\empty", 0, "", "", "", 0, ""), Record("Cave", "Cave", 0, "", "", "", 0, "")), Maps)
        Assert.Equal({"Start", "Cave"}, Maps.Select(Function(M) M.IDName))
        ' MapIndex は残したマップだけを数える
        Assert.Equal({0, 1}, Maps.Select(Function(M) M.MapIndex))
        Assert.Equal(Mapdata.bkDrawmode.balcony, Maps(0).DrawingMode)
        Assert.Equal(Mapdata.BossSets.Ballos, Maps(0).BossSet)
        Assert.Equal("始まり", Maps(0).MapName)
    End Sub

    <Fact>
    Sub MapDataWrite_LaysOutRecordsAndMovesEndMarker()
        ' The skipped middle record has longer strings than the others, so any leftover bytes
        ' would show in its slot.
        Dim Exe As String = MakeExe(Dir, Record("Pens", "Start", 1, "bkBlue", "Guest", "0", 0, "始まり"), Record("LongerTileSetName", "\empty", 5, "LongerBackGround", "Set1", "Set2", 8, "LongerMapName"), Record("Cave", "Cave", 2, "bkGreen", "Cemet", "Hey", 3, "洞窟"))
        Dim Maps() As Mapdata = Nothing
        MapDataRead(Exe, Maps)
        MapDataWrite(Exe, Maps)
        Dim Bytes() As Byte = File.ReadAllBytes(Exe)
        ' 飛ばした "\empty" の場所に次のレコードが詰められ、残りは0で埋まる
        Assert.Equal(Record("Cave", "Cave", 2, "bkGreen", "Cemet", "Hey", 3, "洞窟"), Bytes.Skip(TablePos + 200).Take(200))
        ' The former third slot now holds the end marker.
        Assert.All(Bytes.Skip(TablePos + 400).Take(200), Sub(B) Assert.Equal(255, B))
    End Sub

    <Fact>
    Sub WritePXE_ByteLayoutAndReadBack()
        Dim File_ As String = Path.Combine(Dir, "a.pxe")
        Dim Spr() As Sprite = {New Sprite With {.X = 1, .Frag = Sprite.Frags.TouchAfterScript}, New Sprite, New Sprite With {.X = 300, .Y = 65535, .FragID = 2, .EventID = &H1234, .SpriteID = 4, .Frag = &H4A00}}
        Dim Log As String = WritePXE(File_, Spr)
        Dim Bytes() As Byte = File.ReadAllBytes(File_)
        ' 44 = an 8-byte header + 3 sprites × 12 bytes, made of six 16-bit little-endian fields.
        Assert.Equal(44, Bytes.Length)
        Assert.Equal({&H50, &H58, &H45, 0, 3, 0, 0, 0}, Bytes.Take(8).Select(Function(B) CInt(B)))
        ' The third sprite starts at 8 + 2 × 12 = 32, and its EventID is at bytes 38-39, low byte
        ' first.
        Assert.Equal({&H34, &H12}, {CInt(Bytes(38)), CInt(Bytes(39))})
        ' The log prints Frag in four hex digits; TouchAfterScript appears as 0100.
        Assert.Contains("frag:0100", Log)
        Assert.EndsWith("3個のスプライトを保存" & vbCrLf, Log)
        Dim Back() As Sprite = ReadPXE(File_)
        Assert.Equal(Spr, Back)
        ' An empty array writes a header only, and reading it gives an empty array.
        WritePXE(File_, {})
        Assert.Empty(ReadPXE(File_))
    End Sub

    <Fact>
    Sub SpriteFrags_GetMyFragsOrderAndDefaultProperty()
        Dim S As New Sprite With {.Frag = Sprite.Frags.Frag0x1000 Or Sprite.Frags.TouchAfterScript}
        ' GetMyFrags returns the same column order that the form relies on.
        Assert.Equal({True, False, False, False, False, True}, S.GetMyFrags)
        S.Frag = Sprite.Frags.KilledAfterScript Or Sprite.Frags.SearchAfterScript Or Sprite.Frags.ShowFragEnable Or Sprite.Frags.ShowFragUnEnable
        Assert.Equal({False, True, True, True, True, False}, S.GetMyFrags)
        ' 合わせたマスクは全部のフラグが要り、0 は常に True
        Assert.True(S(Sprite.Frags.KilledAfterScript Or Sprite.Frags.SearchAfterScript))
        Assert.False(S(Sprite.Frags.KilledAfterScript Or Sprite.Frags.TouchAfterScript))
        Assert.True(S(0))
    End Sub

    <Fact>
    Sub Tsc_MiddleByteIsTheKeyAndIsKept()
        ' 長さ10と11はどちらも5番目が鍵 ("F" = &H46)
        Assert.Equal({&H87, &H88, &H89, &H8A, &H8B, &H46, &H8D, &H8E, &H8F, &H90}, EncodeStr("ABCDEFGHIJ").Select(Function(B) CInt(B)))
        ' 11 \ 2 = 5, so the key stays at index 5.
        Assert.Equal(&H46, EncodeStr("ABCDEFGHIJK")(5))
        ' 鍵を引いて256で回る: 鍵 &H50 で &H10 は &HC0 (半角ｶﾅの「ﾀ」)
        Dim File_ As String = Path.Combine(Dir, "a.tsc")
        File.WriteAllBytes(File_, {&H10, &H50, &H10})
        ' The middle byte &H50 is kept as itself, "P".
        Assert.Equal("ﾀPﾀ", DecodeTsc(File_))
    End Sub

    <Fact>
    Sub Readsetting_ReadsOnlyTheExeLineAndKeepsExepathWithoutFile()
        Dim Setting As String = Path.Combine(Dir, "setting.ini")
        Exepath = "keep"
        ' Without a file, Exepath keeps its earlier value.
        Readsetting(Setting, {"Exe"})
        Assert.Equal("keep", Exepath)
        ' Keys other than "Exe" are ignored, and a Japanese path survives the round trip.
        Makesetting(Setting, {"Exe", "Other"}, {Path.Combine(Dir, "ゲーム.exe"), "x"})
        Readsetting(Setting, {"Exe"})
        Assert.Equal(Path.Combine(Dir, "ゲーム.exe"), Exepath)
        ' Exepath is reset so the shared state does not reach the next test.
        Exepath = Nothing
    End Sub
End Class
