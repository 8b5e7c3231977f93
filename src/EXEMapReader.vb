''' <summary>
''' Reads and writes a table of fixed 200-byte map records stored at a fixed offset inside a binary
''' file. Each record holds eight fields of set widths: text fields are Shift_JIS and zero-padded,
''' while the drawing mode and boss set are single bytes. MapDataWrite overwrites the table in place
''' from an array of Mapdata and follows it with an all-255 record. MapDataRead walks the records
''' until it meets that marker. Both use ArraySUM to turn field indexes into byte offsets within a
''' record.
''' </summary>
Public Module EXEMapReader
    ''' <summary>
    ''' One record's fields; MapIndex is not stored in the file and is set only by MapDataRead.
    ''' </summary>
    Public Structure Mapdata
        Public MapName As String
        Public IDName As String
        Public TileSet As String
        Public BackGround As String
        Public DrawingMode As bkDrawmode
        Public NPCSet1 As String
        Public NPCSet2 As String
        Public BossSet As BossSets
        Public MapIndex As Integer

        Public ReadOnly Property Param() As Array
            Get
                ' The order must match ByteLength, because the writer indexes both with the same
                ' j.
                Return {TileSet, IDName, Int(DrawingMode), BackGround, NPCSet1, NPCSet2, Int(BossSet), MapName}
            End Get
        End Property
        ''' <summary>
        ''' Copies every field, MapIndex included, from F into this instance.
        ''' </summary>
        Public Sub Clone(ByVal F As Mapdata)
            MapName = F.MapName
            IDName = F.IDName
            TileSet = F.TileSet
            BackGround = F.BackGround
            DrawingMode = F.DrawingMode
            NPCSet1 = F.NPCSet1
            NPCSet2 = F.NPCSet2
            BossSet = F.BossSet
            MapIndex = F.MapIndex
        End Sub
        ''' <summary>
        ''' Stored as a single byte in the record, so only values 0 to 255 survive a round trip.
        ''' </summary>
        Public Enum bkDrawmode
            fixed = 0
            moveslow = 1
            followforground = 2
            CoreStyle = 3
            Hide = 4
            scrollFastLeft = 5
            gaiheki = 6
            balcony = 7
        End Enum
        Public Enum BossSets
            NoSpecialBoss = 0
            SandZoneBoss = 1
            BalrogFrog = 2
            WeaponX = 3
            Core = 4
            FishBoss = 5
            DragonSisters = 6
            UndeadCore = 7
            HeavyPress = 8
            Ballos = 9
        End Enum
    End Structure

    ''' <summary>
    ''' Loads the whole file, patches the table bytes and writes the whole file back. Every other
    ''' byte is left as it was read.
    ''' </summary>
    Sub MapDataWrite(ByVal Path As String, ByVal MapStr() As Mapdata)
        Dim InputBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(Path)
        Dim TableStart As Integer = 1478672

        ' Field widths in record order; they sum to 200, one record. The offset of field j is
        ' ArraySUM(ByteLength, j), e.g. background at 32+32+4 = 68 and boss at 164.
        Dim ByteLength() As Integer = {32, 32, 4, 32, 32, 32, 1, 35}

        For i As Integer = 0 To MapStr.Length - 1
            For j As Integer = 0 To ByteLength.Length - 1
                Dim U As Byte()
                Select Case j
                    ' DrawingMode and BossSet go in as one byte. The 4-byte drawing-mode slot gets
                    ' zeros in its other three bytes from the padding loop.
                    Case 6, 2
                        ReDim U(0)
                        U(0) = MapStr(i).Param(j)
                    Case Else
                        ' Text longer than its field is cut at the field width. A 40-byte name in
                        ' the 35-byte MapName slot keeps 35 bytes and has no zero terminator,
                        ' which the reader tolerates.
                        U = System.Text.Encoding.GetEncoding("Shift_Jis").GetBytes(MapStr(i).Param(j))
                End Select
                For k As Integer = 0 To ByteLength(j) - 1
                    If k > U.Length - 1 Then
                        InputBytes(TableStart + (i * 200) + ArraySUM(ByteLength, j) + k) = 0
                    Else
                        InputBytes(TableStart + (i * 200) + ArraySUM(ByteLength, j) + k) = U(k)
                    End If
                Next
            Next
        Next

        ' Marks the end of the table with a record of 255 bytes, which MapDataRead detects.
        For l As Integer = 0 To 199
            InputBytes(TableStart + (MapStr.Length * 200) + l) = 255
        Next


        My.Computer.FileSystem.WriteAllBytes(Path, InputBytes, False)
    End Sub
    ''' <summary>
    ''' SearchCounter counts records in the file, while SearchOffset counts entries kept in MapStr.
    ''' </summary>
    Sub MapDataRead(ByVal Path As String, ByRef MapStr() As Mapdata)
        Dim InputBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(Path)
        Dim TextString As String = ""

        Dim EmptyFlg As Boolean
        Dim TableStart As Integer = 1478672
        Dim EndFlg As Boolean = False
        Dim SearchCounter As Integer = 0
        Dim SearchOffset As Integer = 0

        Dim TempBytes() As Byte
        Dim ByteLength() As Integer = {32, 32, 4, 32, 32, 32, 1, 35}

        EmptyFlg = False

        ' Starts from an empty array, whatever the caller passed.
        ReDim MapStr(-1)
        While EndFlg <> True
            ReDim Preserve MapStr(SearchOffset)
            For i As Integer = 0 To ByteLength.Length - 1
                ReDim TempBytes(ByteLength(i) - 1)
                Array.Copy(InputBytes, TableStart + ArraySUM(ByteLength, i) + (200 * SearchCounter), TempBytes, 0, ByteLength(i))
                ' A field made only of 255 bytes ends the table. The slot opened for it is
                ' dropped: with 3 kept entries the array has 4 slots and is cut back to 3.
                If TempBytes.Min = 255 Then
                    ReDim Preserve MapStr(SearchOffset - 1)
                    EndFlg = True
                    Exit While
                End If
                TextString = ConvertByteArrayToString(TempBytes)

                Select Case i
                    Case 0 'TileSet
                        MapStr(SearchOffset).TileSet = TextString
                    Case 1 'NameID
                        MapStr(SearchOffset).IDName = TextString
                        ' IDName starting with "\empty" flags the record so it is not kept.
                        If TextString.IndexOf("\empty") = 0 Then
                            EmptyFlg = True
                        End If
                    Case 2 'Drawmode
                        MapStr(SearchOffset).DrawingMode = TempBytes(0)
                    Case 3 'BackGround
                        MapStr(SearchOffset).BackGround = TextString
                    Case 4 'Set1
                        MapStr(SearchOffset).NPCSet1 = TextString
                    Case 5 'Set2
                        MapStr(SearchOffset).NPCSet2 = TextString
                    Case 6 'BossSet()
                        MapStr(SearchOffset).BossSet = TempBytes(0)
                    Case 7 'MapName
                        MapStr(SearchOffset).MapName = TextString
                End Select
            Next
            SearchCounter += 1
            ' For a flagged record SearchOffset does not advance, so the next record overwrites
            ' its slot. MapIndex is therefore the position among kept entries, not in the file.
            If EmptyFlg = True Then
                EmptyFlg = False
            Else
                MapStr(SearchOffset).MapIndex = SearchOffset
                SearchOffset += 1
            End If
        End While
    End Sub


    ''' <summary>
    ''' Sums the first ExitIndex widths, capped at the array length. With the record widths and
    ''' ExitIndex 3 this gives 32+32+4 = 68.
    ''' </summary>
    Function ArraySUM(ByVal Arraysource() As Integer, ByVal ExitIndex As Integer) As Integer
        Dim value As Integer = 0
        If ExitIndex > Arraysource.Length Then
            ExitIndex = Arraysource.Length
        End If
        For i As Integer = 0 To ExitIndex - 1
            value += Arraysource(i)
        Next
        Return value
    End Function
    Private Function ConvertByteArrayToString(ByVal byteArray As Byte()) As String

        ' Encoding.GetStringメソッドにより直接変換する 
        Dim enc As System.Text.Encoding =
        System.Text.Encoding.GetEncoding("SHIFT_JIS")

        ' With no zero byte the whole field is decoded.
        Dim Index As Integer = byteArray.Length
        For i As Integer = 0 To byteArray.Length - 1
            If byteArray(i) = 0 Then
                Index = i
                Exit For
            End If
        Next
        ' A zero in the first byte gives Index 0, an empty array and an empty string.
        Dim ByteArray2(Index - 1) As Byte
        Array.Copy(byteArray, 0, ByteArray2, 0, Index)

        Dim result As String = enc.GetString(ByteArray2)
        Return result
    End Function
End Module
