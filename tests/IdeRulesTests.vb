Imports dalmeDex

''' <summary>
''' Each case feeds source lines straight into the parsing helpers and checks what they collect or
''' return, without opening any editor.
''' </summary>
Public Class IdeRulesTests
    <Fact>
    Public Sub ObjParserFindsObjectsOutsideCommentsAndStopsAtTheProgram()
        Dim Parser As New ObjParser
        ' The lines cover a line comment, a trailing comment, a block comment opened on one line
        ' and closed partway through the next, an object of type nothing, and names that contain
        ' the words "as" (base) and "new" (renew), which must not confuse the declaration match.
        For Each Source As String In {"dim ser as new sci(9600)", "// dim a as new adc(1)", "dim b as new adc(1) // note", "/* dim c as new can(1)", "dim d as new pwm(1) */ dim e as new lcd(1)", "dim f as new nothing(1)", "dim base as new adc(2)", "dim renew as new dio(3)"}
            Assert.True(Parser.ParseLine(Source))
        Next
        ' ParseLine returns True for every declaration or comment line but False once "sub main()"
        ' is reached, which ends the declarations.
        Assert.False(Parser.ParseLine("sub main()"))
        ' Names and types come back upper-cased, in source order; a, c and d sit inside comments
        ' and f has type nothing, so none of them is collected.
        Assert.Equal({"SER:SCI", "B:ADC", "E:LCD", "BASE:ADC", "RENEW:DIO"}, Parser.ObjRef.Select(Function(o) o.Name & ":" & o.Type.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub ConstListerSelectsByNameParameterModeAndDevice()
        ' The constant table is the events.xml resource embedded in the IDE assembly itself.
        Dim Lister As New ConstLister(GetType(frmMain).Assembly.GetManifestResourceStream("dalmeDex.events.xml"))
        Lister.sMode = "pin"
        Lister.sDevice = "nanocore12dx"
        ' Routine names match regardless of case (pin_out and PIN_OUT), and the constants offered
        ' depend on sMode: pin mode gives PIN_ names, port mode PORTA_ names.
        Assert.Equal("PIN_0", Lister.GetConstList("pin_out", 0).ContList(0).ConstName)
        Lister.sMode = "port"
        Assert.Equal("PORTA_0", Lister.GetConstList("PIN_OUT", 0).ContList(0).ConstName)
        Assert.Equal({"LOW", "HIGH"}, Lister.GetConstList("pin_out", 1).ContList.Select(Function(c) c.ConstName).ToArray())
        Assert.Equal(8, Lister.GetConstList("adc_read", 0).ContList.Length)
        ' For a device with no entries the routine is still known, giving an empty list plus its
        ' generic description; a parameter index past the routine's parameters gives Nothing
        ' instead of an empty list; an unknown routine gives an empty list and an empty
        ' description.
        Lister.sDevice = "other"
        Dim Generic As ConstLister.ConstListType = Lister.GetConstList("adc_read", 0)
        Assert.Empty(Generic.ContList)
        Assert.Equal("ADC_Read(<analog-pin>, ...): the channel to read, 0 to 15", Generic.MainDesc)
        Assert.Null(Lister.GetConstList("pin_out", 5).ContList)
        Dim Unknown As ConstLister.ConstListType = Lister.GetConstList("no_such_routine", 0)
        Assert.Empty(Unknown.ContList)
        Assert.Equal("", Unknown.MainDesc)
    End Sub

    <Fact>
    Public Sub IniFileHandlerParsesSortsAndSaves()
        Dim Source As String = TempFile("t.ini", "[zeta]" & vbCrLf & "b = 2" & vbCrLf & "a = ""text""" & vbCrLf & "[alpha]" & vbCrLf & "k = 1" & vbCrLf)
        Dim Ini As New IniFileHandler
        Ini.LoadIniFile(Source)
        ' Quoted string values come back without their quotes.
        Assert.Equal("text", Ini.GetKey(New IniKey("a", "zeta", IniKey.KeyTypeEnum.KeyString)))
        Assert.Equal("2", Ini.GetKey(New IniKey("b", "zeta", IniKey.KeyTypeEnum.KeyInteger)))
        ' A key read with the wrong type gives Nothing: b holds an unquoted number, so asking for
        ' it as a string fails.
        Assert.Null(Ini.GetKey(New IniKey("b", "zeta", IniKey.KeyTypeEnum.KeyString)))
        ' SetKey only replaces keys already in the file: a new key returns False, an existing one
        ' returns True.
        Assert.False(Ini.SetKey(New IniKey("new", "zeta", IniKey.KeyTypeEnum.KeyInteger, "5")))
        Assert.True(Ini.SetKey(New IniKey("k", "alpha", IniKey.KeyTypeEnum.KeyInteger, "7")))
        Ini.SaveIniFile(Source)
        ' On save the sections come out in alphabetical order, each preceded by a blank line, and
        ' the keys within a section are sorted too; the two Replace calls turn any line ending the
        ' platform wrote into CRLF before comparing.
        Assert.Equal(vbCrLf & "[alpha]" & vbCrLf & "k = 7" & vbCrLf & vbCrLf & "[zeta]" & vbCrLf & "a = ""text""" & vbCrLf & "b = 2" & vbCrLf,
                     IO.File.ReadAllText(Source).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
    End Sub
End Class
