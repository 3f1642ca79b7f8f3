Imports System.Text
Imports System.Text.RegularExpressions

Public Class Base32Encoding

    ''' <summary>
    ''' Each character encodes one 5-bit value, so an index is always 0 to 31.
    ''' </summary>
    Private Shared Base32Chars As Char() = New Char() {"A"c, "B"c, "C"c, "D"c, "E"c, _
      "F"c, "G"c, "H"c, "I"c, "J"c, "K"c, "L"c, "M"c, "N"c, "O"c, "P"c, "Q"c, "R"c, "S"c, "T"c, _
      "U"c, "V"c, "W"c, "X"c, "Y"c, "Z"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c}

    ''' <summary>
    ''' Conversion from a byte array to a Base32 string.
    ''' </summary>
    ''' <param name="inArray">Array of bytes to be encoded to a string.</param>
    ''' <returns>String representation of the byte array, characters 0,1 are not part of the set and should be cleaned beforehand with CleanBase32String</returns>
    ''' <remarks>
    '''  BASE32 ENCODING
    ''' Encodes any byte string into an A-Z2-7 string.  Results in 160% size output (5 bytes to 8 chars).
    ''' </remarks>
    Public Shared Function ToString(ByVal inArray As Byte()) As String
        Dim x As Integer, i As Integer
        Dim b0 As Byte, b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte

        ' An empty array gives an empty string.
        Dim l As Integer = inArray.Length
        Dim chunks As Integer = l \ 5
        ' Holds 0 to 4 trailing bytes; 12 bytes gives 2 chunks and left = 2.
        Dim left As Integer = l - (5 * chunks)

        Dim sb As New StringBuilder

        x = 0

        For i = 0 To chunks - 1
            b0 = CByte(inArray(x)) : x += 1
            b1 = CByte(inArray(x)) : x += 1
            b2 = CByte(inArray(x)) : x += 1
            b3 = CByte(inArray(x)) : x += 1
            b4 = CByte(inArray(x)) : x += 1
            sb.Append(Base32Chars(CInt(b0 >> 3)))
            ' Byte shifts stay 8 bits wide, and masking with &H1F keeps just the 5 bits for this
            ' character.
            sb.Append(Base32Chars(CInt(((b0 << 2) And &H1F) Or (b1 >> 6))))
            sb.Append(Base32Chars(CInt((b1 >> 1) And &H1F)))
            sb.Append(Base32Chars(CInt(((b1 << 4) And &H1F) Or (b2 >> 4))))
            sb.Append(Base32Chars(CInt(((b2 << 1) And &H1F) Or (b3 >> 7))))
            sb.Append(Base32Chars(CInt((b3 >> 2) And &H1F)))
            sb.Append(Base32Chars(CInt(((b3 << 3) And &H1F) Or (b4 >> 5))))
            sb.Append(Base32Chars(CInt(b4 And &H1F)))
        Next

        ' Trailing bytes give 2, 4, 5 or 7 characters with no padding, so 12 bytes encode to 16 +
        ' 4 = 20 characters.
        If (left > 0) Then
            b0 = CByte(inArray(x)) : x += 1
            sb.Append(Base32Chars(CInt(b0 >> 3)))

            Select Case (left)
                Case 1
                    ' The unused low bits of the final character are zero-filled.
                    sb.Append(Base32Chars(CInt((b0 << 2) And &H1F)))
                    Exit Select
                Case 2
                    b1 = CByte(inArray(x)) : x += 1
                    sb.Append(Base32Chars(CInt(((b0 << 2) And &H1F) Or (b1 >> 6))))
                    sb.Append(Base32Chars(CInt((b1 >> 1) And &H1F)))
                    sb.Append(Base32Chars(CInt((b1 << 4) And &H1F)))
                    Exit Select
                Case 3
                    b1 = CByte(inArray(x)) : x += 1
                    b2 = CByte(inArray(x)) : x += 1
                    sb.Append(Base32Chars(CInt(((b0 << 2) And &H1F) Or (b1 >> 6))))
                    sb.Append(Base32Chars(CInt((b1 >> 1) And &H1F)))
                    sb.Append(Base32Chars(CInt(((b1 << 4) And &H1F) Or (b2 >> 4))))
                    sb.Append(Base32Chars(CInt((b2 << 1) And &H1F)))
                    Exit Select
                Case 4
                    b1 = CByte(inArray(x)) : x += 1
                    b2 = CByte(inArray(x)) : x += 1
                    b3 = CByte(inArray(x)) : x += 1
                    sb.Append(Base32Chars(CInt(((b0 << 2) And &H1F) Or (b1 >> 6))))
                    sb.Append(Base32Chars(CInt((b1 >> 1) And &H1F)))
                    sb.Append(Base32Chars(CInt(((b1 << 4) And &H1F) Or (b2 >> 4))))
                    sb.Append(Base32Chars(CInt(((b2 << 1) And &H1F) Or (b3 >> 7))))
                    sb.Append(Base32Chars(CInt((b3 >> 2) And &H1F)))
                    sb.Append(Base32Chars(CInt((b3 << 3) And &H1F)))
                    Exit Select
            End Select

        End If

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' This only maps 0 and 1 to O and I, so other characters such as 8, 9, spaces or dashes still
    ''' fail validation.
    ''' </summary>
    Public Shared Function CleanBase32String(ByVal str As String) As String
        str = str.ToUpper()
        str = str.Replace("0", "O")
        str = str.Replace("1", "I")
        Return str
    End Function


    ''' <summary>
    ''' Validates that a string is in the valid Base 32 set of [A-Z] and [2-7].
    ''' Excludes 0,1, 8 and 9.
    ''' </summary>
    ''' <param name="str">Base 32 String to be validated.</param>
    ''' <returns>True if string is valid</returns>
    Public Shared Function ValidateBase32String(ByVal str As String) As Boolean
        ' Any character outside the set is a match, so lowercase fails and an empty string passes.
        Dim exp As Regex = New Regex("[^ABCDEFGHIJKLMNOPQRSTUVWXYZ234567]")
        Dim matches As MatchCollection = exp.Matches(str)

        Dim fStatus As Boolean = True

        If (matches.Count > 0) Then
            fStatus = False
        End If

        Return fStatus
    End Function
End Class
