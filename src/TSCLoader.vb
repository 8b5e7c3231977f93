' Scrambles and unscrambles script data with one key byte taken from the middle of the data: every
' other byte is shifted by the key modulo 256 while the key byte stays in place, so Encoder and
' Decoder undo each other. The Decode entry points turn the result into text with code page 932,
' and the Encode ones return raw bytes.
Imports System.Text
Public Module TSCLoader
    Public Function DecodeStr(Str As String) As String
        Dim bytes() As Byte = Encoding.GetEncoding(932).GetBytes(Str)
        Return Decoder(bytes)
    End Function
    Public Function DecodeTsc(InFile As String) As String
        Dim bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(InFile)
        Return Decoder(bytes)
    End Function
    Private Function Decoder(bytes() As Byte) As String
        Dim len As Int64 = bytes.Length
        Dim Key As Byte
        Dim KeyIndex As Int64
        ' Clearing the low bit and halving picks the middle: length 7 gives 6 \ 2 = 3, length 10
        ' gives 5. An empty array makes the read below throw.
        KeyIndex = (len And 268435454) \ 2

        Key = bytes(KeyIndex)

        Dim retbyte(bytes.Length - 1) As Byte

        For i As Integer = 0 To bytes.Length - 1
            If i = KeyIndex Then
                retbyte(i) = bytes(i)
            Else
                ' Adding 256 keeps the subtraction non-negative before masking: &H10 with key &H20
                ' gives 240 (&HF0).
                retbyte(i) = ((256 + bytes(i) - Key) And &HFF)
            End If
        Next
        Return ConvertByteArrayToString(retbyte)
    End Function
    Public Function EncodeStr(Str As String) As Byte()
        Dim bytes() As Byte = Encoding.GetEncoding(932).GetBytes(Str)
        Return Encoder(bytes)
    End Function
    Public Function EncodeTsc(InFile As String) As Byte()
        Dim bytes() As Byte = My.Computer.FileSystem.ReadAllBytes(InFile)
        Return Encoder(bytes)
    End Function
    Private Function Encoder(bytes() As Byte) As Byte()
        Dim len As Int64 = bytes.Length
        Dim Key As Byte
        Dim KeyIndex As Int64
        KeyIndex = (len And 268435454) \ 2

        Key = bytes(KeyIndex)

        Dim retbyte(bytes.Length - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            If i = KeyIndex Then
                retbyte(i) = bytes(i)
            Else
                ' Inverse of the decoder step: &HF0 + &H20 + 256 = 528, masked back to &H10.
                retbyte(i) = (256 + bytes(i) + Key) And &HFF
            End If
        Next

        Return retbyte
    End Function
    Private Function ConvertByteArrayToString(byteArray As Byte()) As String

        'バイト配列を文字列に変換する
        Dim enc As Encoding = Encoding.GetEncoding(932)
        Dim str As String = enc.GetString(byteArray)

        Return str
    End Function
End Module
