''' <summary>
''' Reads and writes a binary sprite list: four fixed header bytes, a four-byte little-endian count,
''' then twelve bytes per sprite holding six two-byte little-endian fields in the order X, Y,
''' FragID, EventID, SpriteID, Frag. Both directions locate field j of sprite i at offset 8 + 12 * i
''' + 2 * j and convert through ByteToInt and IntToNByte. Sprite carries those values and decodes
''' the bit flags packed into Frag.
''' </summary>
Public Module PXELoader
#Region "Structure"
    Public Structure Sprite
        Public X As Integer
        Public Y As Integer
        Public FragID As Integer
        Public EventID As Integer
        Public SpriteID As Integer
        Public Frag As Frags
        Public Function Clone() As Sprite
            ' Copies X and Y through the Position property rather than field by field.
            Return New Sprite With {.EventID = Me.EventID, .Frag = Me.Frag, .FragID = Me.FragID, .Position = Me.Position, .SpriteID = Me.SpriteID}
        End Function
        Public Property Position As Integer()
            Get
                ' Builds a new two-element array on every read, so changing its elements does not
                ' move the sprite; assign a whole array instead.
                Dim TmpPos(1) As Integer
                TmpPos(0) = X
                TmpPos(1) = Y
                Return TmpPos
            End Get
            Set(value As Integer())
                ' Anything other than exactly two elements throws before X or Y change.
                If value.Length <> 2 Then
                    Throw New ApplicationException("要素が多いか少なすぎます")
                End If
                X = value(0)
                Y = value(1)
            End Set
        End Property
        Default Public ReadOnly Property GetFragBool(ByVal Frag_ As Frags) As Boolean
            Get
                ' True only when every bit of the argument is set, so with Frag = &H2100
                ' TouchAfterScript, SearchAfterScript and their combination all read True.
                Return (Me.Frag And Frag_) = Frag_
            End Get
        End Property
        Public Function GetMyFrags() As Boolean()
            ' Index order is fixed and differs from the enum order: 0 Frag0x1000, 1
            ' KilledAfterScript, 2 SearchAfterScript, 3 ShowFragEnable, 4 ShowFragUnEnable, 5
            ' TouchAfterScript.
            Dim RTN(5) As Boolean
            If (Frag And Frags.Frag0x1000) = Frags.Frag0x1000 Then
                RTN(0) = True
            End If
            If (Frag And Frags.KilledAfterScript) = Frags.KilledAfterScript Then
                RTN(1) = True
            End If
            If (Frag And Frags.SearchAfterScript) = Frags.SearchAfterScript Then
                RTN(2) = True
            End If
            If (Frag And Frags.ShowFragEnable) = Frags.ShowFragEnable Then
                RTN(3) = True
            End If
            If (Frag And Frags.ShowFragUnEnable) = Frags.ShowFragUnEnable Then
                RTN(4) = True
            End If
            If (Frag And Frags.TouchAfterScript) = Frags.TouchAfterScript Then
                RTN(5) = True
            End If
            Return RTN
        End Function
        ''' <summary>
        ''' Single-bit masks into Frag; bits with no member are still read and written back as they
        ''' are.
        ''' </summary>
        Public Enum Frags
            ShowFragEnable = 2048
            TouchAfterScript = 256
            KilledAfterScript = 512
            Frag0x1000 = 4096
            SearchAfterScript = 8192
            ShowFragUnEnable = 16384
        End Enum
    End Structure
#End Region
#Region "Function"
    Public Function WritePXE(Path As String, Spr() As Sprite) As String
        Dim bytedata(3) As Byte
        bytedata(0) = &H50
        bytedata(1) = &H58
        bytedata(2) = &H45
        bytedata(3) = &H0
        Dim RetStr As String = ""
        Dim buffer(3) As Byte
        buffer = IntToNByte(Spr.Length, 4)
        ' Sized to 8 + 12 * count up front, so three sprites give a 44-byte file.
        Array.Resize(bytedata, bytedata.Length + buffer.Length + Spr.Length * 12)
        Array.Copy(buffer, 0, bytedata, 4, buffer.Length)
        For i As Integer = 0 To Spr.Length - 1
            For j As Integer = 0 To 5
                Select Case j
                    ' Every field goes through IntToNByte with two bytes, so each value must lie
                    ' between 0 and 65535.
                    Case 0 : buffer = IntToNByte(Spr(i).X, 2)
                    Case 1 : buffer = IntToNByte(Spr(i).Y, 2)
                    Case 2 : buffer = IntToNByte(Spr(i).FragID, 2)
                    Case 3 : buffer = IntToNByte(Spr(i).EventID, 2)
                    Case 4 : buffer = IntToNByte(Spr(i).SpriteID, 2)
                    Case 5 : buffer = IntToNByte(Spr(i).Frag, 2)
                End Select
                ' Sprite 2's Frag (j = 5) lands at 8 + 24 + 10 = 42.
                Array.Copy(buffer, 0, bytedata, 8 + i * 12 + j * 2, buffer.Length)
            Next
            ' One log line per sprite, with Frag shown in hex padded to four digits.
            RetStr = RetStr & "fragID:" & Spr(i).FragID & " frag:" & ZeroFill(Hex(Spr(i).Frag)) & " SpriteID:" & Spr(i).SpriteID & vbCrLf
        Next
        buffer = Nothing
        RetStr = RetStr & Spr.Length & "個のスプライトを保存" & vbCrLf
        ' The file is overwritten only after the whole array is built, so a conversion failure
        ' above leaves any existing file untouched.
        My.Computer.FileSystem.WriteAllBytes(Path, bytedata, False)
        Return RetStr
    End Function
    Public Function ReadPXE(Path As String) As Sprite()
        Dim bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(Path)
        Dim Count As Integer
        Dim buffer(3) As Byte
        ' The header bytes are skipped without being checked; only the count at offset 4 is read.
        Array.ConstrainedCopy(bytes, 4, buffer, 0, 4)
        Count = ByteToInt(buffer)
        ' A count of zero yields an empty array and the loop below does nothing.
        Dim result(Count - 1) As Sprite
        Dim TmpInt As Integer = 0
        For i As Integer = 0 To Count - 1
            For j As Integer = 0 To 5
                ' Uses the same offsets WritePXE writes; a file shorter than 8 + 12 * count makes
                ' ConstrainedCopy throw.
                Array.ConstrainedCopy(bytes, 8 + 12 * i + 2 * j, buffer, 0, 2)
                TmpInt = ByteToInt(buffer)
                Select Case j
                    Case 0 : result(i).X = TmpInt
                    Case 1 : result(i).Y = TmpInt
                    Case 2 : result(i).FragID = TmpInt
                    Case 3 : result(i).EventID = TmpInt
                    Case 4 : result(i).SpriteID = TmpInt
                    Case 5 : result(i).Frag = TmpInt
                End Select
            Next
        Next
        buffer = Nothing
        Return result
    End Function
#End Region
End Module
