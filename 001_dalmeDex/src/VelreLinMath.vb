''' <summary>
''' Parses hex text into an Integer after dropping its first two characters, so "0x1F" gives 31.
''' </summary>
Module VelreLinMath

    Public Function HexToInt(ByVal HexString As String) As Integer
        HexString = HexString.Substring(2)
        Return Integer.Parse(HexString, System.Globalization.NumberStyles.HexNumber)
    End Function

End Module
