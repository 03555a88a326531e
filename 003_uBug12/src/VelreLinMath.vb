' Helpers that read hexadecimal text as an integer, split an integer into two bytes with the high
' byte first, and test single bits of a byte. The three functions are independent and share no
' state.
Imports System.Math

Module VelreLinMath
    Public Function HexToInt(ByVal HexString As String) As Integer 'Convert 2 character hexadecimal-string to integer
        Dim i As Integer
        Dim Result As Integer = 0
        Dim CurrentNumber As String
        Dim Base_Length As Integer
        Base_Length = Len(HexString)
        ' Walks the string left to right, weighting each digit by 16 raised to its distance from
        ' the last character, so "1F" gives 1*16 + 15 = 31.
        For i = 1 To Base_Length Step 1
            CurrentNumber = Mid(HexString, i, 1)
            Select Case CurrentNumber
                Case "1"
                    Result = Result + 1 * 16 ^ (Base_Length - i)
                Case "2"
                    Result = Result + 2 * 16 ^ (Base_Length - i)
                Case "3"
                    Result = Result + 3 * 16 ^ (Base_Length - i)
                Case "4"
                    Result = Result + 4 * 16 ^ (Base_Length - i)
                Case "5"
                    Result = Result + 5 * 16 ^ (Base_Length - i)
                Case "6"
                    Result = Result + 6 * 16 ^ (Base_Length - i)
                Case "7"
                    Result = Result + 7 * 16 ^ (Base_Length - i)
                Case "8"
                    Result = Result + 8 * 16 ^ (Base_Length - i)
                Case "9"
                    Result = Result + 9 * 16 ^ (Base_Length - i)
                Case "A"
                    Result = Result + 10 * 16 ^ (Base_Length - i)
                Case "B"
                    Result = Result + 11 * 16 ^ (Base_Length - i)
                Case "C"
                    Result = Result + 12 * 16 ^ (Base_Length - i)
                Case "D"
                    Result = Result + 13 * 16 ^ (Base_Length - i)
                Case "E"
                    Result = Result + 14 * 16 ^ (Base_Length - i)
                Case "F"
                    Result = Result + 15 * 16 ^ (Base_Length - i)
                ' Only 1-9 and uppercase A-F add value; "0", lowercase letters and any other
                ' character add nothing, and an empty string returns 0.
                Case Else
            End Select
        Next i
        Return Result
    End Function
    Public Function IntToBin(ByVal data As Integer) As Byte()
        Dim b1 As Int32
        Dim b2 As Int32
        Dim arbResult(1) As Byte
        ' 300 gives 300 \ 256 = 1 and 300 - 256 = 44, so {1, 44}; data outside 0 to 65535
        ' overflows when stored into a Byte.
        b1 = data \ 256
        b2 = data - b1 * 256
        arbResult(0) = b1
        arbResult(1) = b2
        Return arbResult
    End Function
    Public Function BitSet(ByVal data As Byte, ByVal bit As Byte) As Byte
        Dim arbTemp(8) As Byte

        Dim x As Integer

        ' Takes bits from the top down: whenever data still holds 2^x, that bit is marked and 2^x
        ' subtracted, so 5 marks bits 2 and 0.
        For x = 7 To 0 Step -1
            If (data \ CLng(2 ^ x)) = 1 Then
                arbTemp(x) = 1
                data = data - (data \ CLng(2 ^ x)) * 2 ^ x
            End If
        Next

        ' Gives 1 if the requested bit is set, else 0; bit 8 always gives 0 and any higher value
        ' throws.
        Return arbTemp(bit)
    End Function
End Module
