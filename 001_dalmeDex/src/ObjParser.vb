''' <summary>
''' Scans source lines in file order to collect object declarations of the form "dim name as new
''' type(...)" whose type is an ObjType name. ParseLine strips comments and tracks block comments
''' across calls in InMultCom. It passes the remaining code to ObjLook, which cuts out the name and
''' type and hands them to SetObj. SetObj appends each match to ObjRef and raises ObjCount.
''' ParseLine's result, taken from KeepGoing, tells the caller when to stop scanning.
''' </summary>
Public Class ObjParser
    Public Structure ObjRefType
        Dim Name As String
        Dim Type As ObjType
    End Structure

    Public Enum ObjType
        RTI = 1
        DIO = 2
        SCI = 3
        I2C = 4
        LCD = 5
        WIRE1 = 6
        SYSTEM = 7
        WTD = 8
        SPI = 9
        ADC = 10
        TIMIO = 11
        PWM = 12
        CAN = 13
    End Enum


    ''' <summary>
    ''' Grows by one per recognised declaration and stays Nothing until the first match, so only
    ''' indices 0 to ObjCount - 1 exist.
    ''' </summary>
    Public ObjRef() As ObjRefType
    Public ObjCount As Integer = 0
    Public InMultCom As Boolean = False

    Public Function ParseLine(ByVal Line As String) As Boolean
        Line = Trim(Line.ToLower)
        ' The code outside comments, which alone decides whether the scan goes on.
        Dim Code As String = ""

        ' A comment opened and closed on one line is cut out first, keeping the text on both
        ' sides.
        If InStr(Line, "*/") > 0 And InStr(Line, "/*") > 0 Then
            Line = Line.Substring(0, InStr(Line, "/*") - 1) & Line.Substring(InStr(Line, "*/") + 1)
        End If

        If InMultCom Then
            If InStr(Line, "*/") > 0 Then
                Code = Line.Substring(InStr(Line, "*/") + 1)
                ObjLook(Code)
                InMultCom = False
            End If
        Else
            If InStr(Line, "/*") > 0 Then
                Code = Line.Substring(0, InStr(Line, "/*") - 1)
                ObjLook(Code)
                InMultCom = True
            Else
                If Left(Line, 2) = "//" Then
                    Return True
                Else

                    If InStr(Line, "//") > 0 Then
                        Code = Line.Substring(0, InStr(Line, "//") - 1)
                        ObjLook(Code)
                    Else
                        If Line = "" Then
                            Return True
                        Else
                            Code = Line
                            ObjLook(Code)
                        End If
                    End If
                End If
            End If
        End If
        ' Lines wholly inside a block comment leave Code empty, so they keep the scan going.
        Return KeepGoing(Code)
    End Function


    Public Sub ObjLook(ByVal Line As String)
        ' With no " new ", or with "(" before it, the length goes negative; the exception is
        ' caught and the line adds nothing.
        Try
            If InStr(Line, "dim") > 0 And InStr(Line, "(") > 0 Then
                Dim ObjName As String
                Dim ObjType As String
                Dim ObjConstructStart As Integer
                Dim ObjConstructLen As Integer
                Dim AsStart As Integer
                Dim DimStart As Integer
                ' "as" and "new" are matched as whole words, so a name such as "base" or "renew"
                ' keeps its letters.
                ObjConstructStart = InStr(Line, " new ") + 3
                ' For "dim x as new sci(1)", " new " is at 9, so the type starts at index 12 with
                ' length 17 - 1 - 12 = 4, giving " sci" and then "SCI"; the name comes out as "X".
                ObjConstructLen = InStr(Line, "(") - 1 - (InStr(Line, " new ") + 3)

                AsStart = InStr(Line, " as ")
                DimStart = InStr(Line, "dim")
                If AsStart > 0 And DimStart > 0 Then
                    ObjName = Trim(Line.Substring(InStr(Line, "dim") + 2, InStr(Line, " as ") - (InStr(Line, "dim") + 2))).ToUpper
                    ObjType = Trim(Line.Substring(ObjConstructStart, ObjConstructLen)).ToUpper
                    SetObj(ObjName, ObjType)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetObj(ByVal ObjName As String, ByVal sObjType As String)
        ' The type must equal an enum name exactly, hence the upper-casing in ObjLook; an unknown
        ' type adds nothing, and a repeated declaration is added again.
        For Each Objtemp As String In [Enum].GetNames(GetType(ObjType))
            If Objtemp = sObjType Then
                ReDim Preserve ObjRef(ObjCount)
                ObjRef(ObjCount).Name = ObjName
                ObjRef(ObjCount).Type = [Enum].Parse(GetType(ObjType), Objtemp)
                ObjCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' These are plain substring matches, so any word containing "sub", "main" or "task" also ends
    ''' the scan.
    ''' </summary>
    Private Function KeepGoing(ByVal line As String) As Boolean

        'This function looks at the line of code
        'if it determines that we're past the top half of the
        'program we're viewing.. it returns false meaning that
        'we're done viewing code for obj defs..

        If InStr(line, "sub") > 0 Then
            Return False
        End If
        If InStr(line, "main") > 0 Then
            Return False
        End If

        If InStr(line, "task") > 0 Then
            Return False
        End If

        Return True
    End Function
End Class
