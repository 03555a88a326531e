' An MDI child window that edits one source file in a SyntaxEditor (seMain), tracks unsaved
' changes and offers IntelliPrompt member lists for the language. The constructor takes the
' language, the File record and the parent's shared ConstLister; Load marks the file open, and
' Closing asks to save and marks it closed again. Text edits set the dirty flags and note the
' caret line, and moving the caret off an edited line reruns ParseObj so object-based completion
' stays current. The Trigger handler builds lists from fixed module prefixes, from parsed object
' names, and from ConstLister entries picked by the enclosing call name and argument position.
' Several handlers write caret position and descriptions into frmMain's status panels, so
' ParentForm must be a frmMain.
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.Shared
Imports ActiproSoftware.ComponentModel
Imports VB = Microsoft.VisualBasic

Public Class frmEdit
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The File record being edited; SaveFile builds its target path from Path and Name, and this
    ''' form keeps its FileWindowHandle, Open and IsDirty members in step with the window's state.
    ''' </summary>
    Public xFile As File
    ''' <summary>
    ''' Mirrors xFile.IsDirty: set by the first edit, cleared by Load and SaveFile. The Closing
    ''' prompt tests this field, not the one on xFile.
    ''' </summary>
    Public isDirty As Boolean
    ''' <summary>
    ''' Holds the objects found by ParseObj; Trigger uses its ObjCount and ObjRef to pick a member
    ''' list by object type.
    ''' </summary>
    Private aObjParser As New ObjParser
    ''' <summary>
    ''' Caret line of the most recent text change that moved to a new line; SelectionChanged
    ''' compares the caret against it to tell when the user has left an edited line.
    ''' </summary>
    Private LastLine As Integer
    ''' <summary>
    ''' Pending-reparse flag. TextChanged sets it only when the edited line differs from LastLine,
    ''' and SelectionChanged clears it when it runs ParseObj.
    ''' </summary>
    Private Change As Boolean = False

    ''' <summary>
    ''' Constant lists looked up by subroutine name and parameter index; taken from the parent so
    ''' every editor window shares one lister.
    ''' </summary>
    Private aContLister As ConstLister

    ''' <summary>
    ''' Parent must be the main form, with its aContLister already set, because the constructor
    ''' copies it. aLang becomes the editor's language domain, which raises the Trigger keys handled
    ''' below.
    ''' </summary>
    Public Sub New(ByVal Parent As frmMain, ByVal aFile As File, ByVal aLang As ActiproSoftware.SyntaxEditor.SyntaxLanguageDomain)
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        seMain.LanguageDomain = aLang
        xFile = aFile
        Me.MdiParent = Parent
        ' The title is the bare file name; TextChanged appends "*" to it, and Load and SaveFile
        ' reset it.
        Me.Text = xFile.Name
        aContLister = Parent.aContLister
    End Sub

    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = xFile.Name
        ' Publishing the window handle and the Open flag on the File record lets other code see
        ' that this file has an open editor. Closing clears both again.
        xFile.FileWindowHandle = Me.Handle
        xFile.Open = True
        seMain.PrintSettings.DocumentTitle = "nqBasic - " & xFile.Name
        ' Margins are in hundredths of an inch in the order left, right, top, bottom, so this
        ' gives 0.3 inch at the sides and 0.75 inch at the top and bottom.
        seMain.PrintSettings.PrintDocument.DefaultPageSettings.Margins = New Printing.Margins(30, 30, 75, 75)
        xFile.IsDirty = False
        isDirty = False
    End Sub

    Private Sub seMain_TextChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs) Handles seMain.TextChanged
        ' The trailing "*" in the title serves as the dirty marker. Only the first edit after a
        ' clean state appends it and sets both flags, and later edits skip this block because the
        ' title already ends with "*".
        If VB.Right(Me.Text, 1) <> "*" Then
            Me.Text = Me.Text & "*"
            isDirty = True
            xFile.IsDirty = True
        End If
        ' Records the line on which the edit happened. Change is raised only when that line
        ' differs from the previous edit's line, so repeated typing on one line raises it once.
        If LastLine <> seMain.Caret.Position.Line Then
            Change = True
            LastLine = seMain.Caret.Position.Line
        End If
        ' Any indicators on the line being edited are removed as soon as it changes; the caret's
        ' line index selects the document line.
        If seMain.Document.Lines.Item(seMain.Caret.Position.Line).Indicators.Count > 0 Then
            seMain.Document.Lines.Item(seMain.Caret.Position.Line).Indicators.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the object table from scratch: the reference array is dropped and the count zeroed
    ''' first, so a document with no objects leaves ObjCount at 0 and Trigger skips the object
    ''' lookup.
    ''' </summary>
    Private Sub ParseObj()
        aObjParser.ObjRef = Nothing
        aObjParser.ObjCount = 0
        Dim aLine As Line
        For Each aLine In seMain.Document.Lines
            ' Lines are fed in document order, and scanning stops at the first line for which
            ' ParseLine returns False, so lines after that one add no objects.
            If Not aObjParser.ParseLine(aLine.Text) Then
                Exit Sub
            End If
        Next
    End Sub

    Private Sub frmEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Yes saves and then lets the window close, No closes without saving, and Cancel or any
        ' other answer sets e.Cancel so the window stays open and the File record is left
        ' untouched.
        If isDirty Then
            Dim AnsSave As Integer = MsgBox("Current file has changed. Do you wish to save changes?", MsgBoxStyle.YesNoCancel, "nqBasic")
            Select Case AnsSave
                Case MsgBoxResult.Yes
                    ' The save happens before the window handle and Open flag are cleared, while
                    ' the record still describes this window.
                    SaveFile()
                    e.Cancel = False
                    xFile.FileWindowHandle = Nothing
                    xFile.Open = False
                Case MsgBoxResult.No
                    e.Cancel = False
                    xFile.FileWindowHandle = Nothing
                    xFile.Open = False
                Case Else
                    e.Cancel = True
            End Select
        Else
            ' A clean window closes without asking, releasing the File record the same way as the
            ' Yes and No branches do.
            xFile.FileWindowHandle = Nothing
            xFile.Open = False
        End If


    End Sub

    ''' <summary>
    ''' The target is Path and Name joined with no separator, so Path must already end in one:
    ''' "dir\" and "main.bas" give "dir\main.bas". Lines are written with CRLF endings, and both
    ''' dirty flags and the title "*" are then cleared.
    ''' </summary>
    Public Sub SaveFile()
        seMain.SaveFile(xFile.Path & xFile.Name, ActiproSoftware.SyntaxEditor.LineEndStyle.CRLF)
        xFile.IsDirty = False
        isDirty = False
        Me.Text = xFile.Name
    End Sub
    ''' <summary>
    ''' The file is read as ASCII and parsed for objects straight away, so object member lists work
    ''' before the caret first leaves a line.
    ''' </summary>
    Public Sub OpenFile(ByVal Filename As String)
        seMain.LoadFile(Filename, System.Text.Encoding.ASCII)
        ParseObj()
    End Sub

    ''' <summary>
    ''' Handles the language's three trigger keys. MemberListTrigger offers functions after a module
    ''' prefix or an object name, ConstListTrigger offers constants for the argument the caret is
    ''' in, and ParListTrigger offers constants for the word two word-starts back.
    ''' </summary>
    Private Sub seMain_Trigger(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.TriggerEventArgs) Handles seMain.Trigger
        ' The selection end is the caret position just after the typed trigger character, and all
        ' offsets below are measured back from it.
        Dim Position As Position = seMain.Document.CurrentView.Selection.EndPosition
        Dim xList As IntelliPromptMemberList = seMain.IntelliPrompt.MemberList
        ' Each trigger starts from an empty list. Each matching block below clears it again before
        ' adding, so the last block to match decides what is shown.
        xList.Clear()
        If e.Trigger.Key = "MemberListTrigger" Then
            ' The length check keeps the four-character look-back inside the current line. For "x
            ' = rti." with the caret at character 8, the four characters before the offset are
            ' "rti.", which upper-cases to "RTI.".
            If Position.Character >= 4 Then
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "RTI." Then
                    xList.Clear()
                    ' The last two arguments are the text inserted before and after the caret. A
                    ' pre-text ending in "(" makes the MemberListClosed handler follow up with
                    ' constants for the first argument; "RTI_Stop()" does not.
                    xList.Add(New IntelliPromptMemberListItem("RTI_Start", 0, "RTI_Start(<prescaler-divide>, <fine-divide>, <expiration-action>)", "RTI_Start(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("RTI_Stop", 0, "RTI_Stop()", "RTI_Stop()"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "DIO." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("PIN_Busy_in", 0, "PIN_Busy_in (<Pin>, <Value>)", "PIN_Busy_in(", ")"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "SCI." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("SER_Busy_get", 0, "SER_Busy_get(<Pin>, <logic>, <BaudRate>, <wait>, <received>)", "SER_Busy_get(", ")"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "ADC." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("ADC_Done", 0, "ADC_Done(<done>)", "ADC_Done(", ")"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "WDT." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("WDT_set", 0, "WDT_set(<timeout value>)", "WDT_set(", ")"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "PWM." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("PWM_Res_PP0145", 0, "PWM_Res_PP0145(<bus-clock divide>, <scaled divider>)", "PWM_Res_PP0145(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("PWM_Res_PP23", 0, "PWM_Res_PP23(<bus-clock divide >, <Scaled (div)>)", "PWM_Res_PP23(", ")"))
                    xList.Show()
                End If
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 4, 4).ToUpper = "CAN." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("CAN_Rec_data", 0, "CAN_Rec_data(<canbuffer>, <data>, <length>)", "CAN_Rec_data(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("CAN_Rec_filter", 0, "CAN_Rec_filter(<canbuffer>, <Filter>)", "CAN_Rec_filter(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("CAN_Rec_ident", 0, "CAN_Rec_ident(<canbuffer>, <ident low>, <ident high>)", "CAN_Rec_ident(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("CAN_Rec_RTR", 0, "CAN_Rec_RTR(<canbuffer>, <RTR>)", "CAN_Rec_RTR(", ")"))
                    xList.Show()
                End If
            End If
            ' Same test with a seven-character window, for the "SYSTEM." prefix.
            If Position.Character >= 7 Then
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 7, 7).ToUpper = "SYSTEM." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("Delay", 0, "Delay(<microseconds>)", "Delay(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("Delay_cycles", 0, "Delay_cycles(<cycles>)", "Delay_cycles (", ")"))
                    xList.Add(New IntelliPromptMemberListItem("CRC_Calc", 0, "CRC_Calc(<data-buffer>, <size>, <8bit crc>)", "CRC_Calc(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("INTS_Off", 0, "INTS_Off()", "INTS_Off()"))
                    xList.Add(New IntelliPromptMemberListItem("INTS_On", 0, "INTS_On()", "INTS_On()"))
                    xList.Add(New IntelliPromptMemberListItem("Sleep", 0, "Sleep(<wakeup on>)", "Sleep(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("PLL_Set", 0, "PLL_Set(<kHz speed>)", "PLL_Set(", ")"))
                    xList.Show()
                End If
            End If

            ' Same test with a six-character window, for "TIMIO.".
            If Position.Character >= 6 Then
                If seMain.Document.GetSubString(seMain.Document.CurrentView.Selection.EndOffset - 6, 6).ToUpper = "TIMIO." Then
                    xList.Clear()
                    xList.Add(New IntelliPromptMemberListItem("TIMIO_Timer_start", 0, "TIMIO_Timer_start(<Resolution>)", "TIMIO_Timer_start(", ")"))
                    xList.Add(New IntelliPromptMemberListItem("TIMIO_Timer_stop", 0, "TIMIO_Timer_stop()", "TIMIO_Timer_stop(", ")"))
                    xList.Show()
                End If
            End If
            ' Runs after the prefix checks, and only when ParseObj found objects. The stream steps
            ' back two word starts from the caret, and the upper-cased word found there is the
            ' candidate object name.
            If aObjParser.ObjCount > 0 Then
                Dim xStream As TextStream = seMain.Document.GetTextStream(seMain.Document.Lines(Position.Line).StartOffset + Position.Character)
                xStream.GoToPreviousWordStart()
                xStream.GoToPreviousWordStart()
                Dim WordStart As Integer = xStream.Position
                xStream.GoToCurrentWordEnd()
                Dim WordEnd As Integer = xStream.Position
                Dim Word As String = seMain.Document.GetSubString(WordStart, WordEnd - WordStart).ToUpper
                Dim ObjNum As Integer = -1
                Dim i As Integer
                ' Linear search over every parsed object; if a name appears more than once, the
                ' last index wins. No match leaves ObjNum at -1 and whatever list the prefix
                ' checks produced stays in place.
                For i = 0 To aObjParser.ObjRef.GetUpperBound(0)
                    If aObjParser.ObjRef(i).Name = Word Then
                        ObjNum = i
                    End If
                Next
                If ObjNum > -1 Then
                    ' A matched object's type selects a fixed function list. Each case clears
                    ' first, so an object list replaces any prefix list built above.
                    Select Case aObjParser.ObjRef(ObjNum).Type
                        Case ObjParser.ObjType.ADC
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("ADC_Start", 0, "ADC_Start(<wait>, <mode>)", "ADC_Start(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("ADC_Read", 0, "ADC_Read(<analog-pin>, <result>)", "ADC_Read(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.CAN
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("CAN_Setup", 0, "CAN_Setup(<mode>, <bitrate prescaler>, <filters>)", "CAN_Setup(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("CAN_Filter", 0, "CAN_Filter(<filter number>, <mask>, <value>)", "CAN_Filter(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("CAN_Send", 0, "CAN_Send(<tx-buffer>, <mode>, <priority>, <ident low>, <ident high>, <data length>, <data buffer>)", "CAN_Send(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("CAN_Receive", 0, "CAN_Receive(<canbuffer>, <length>, <extended?>)", "CAN_Receive(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("CAN_Shutdown", 0, "CAN_Shutdown()", "CAN_Shutdown(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.DIO
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("PIN_Dir", 0, "PIN_Dir(<Pin> , <Direction>)", "PIN_Dir(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PORT_Dir", 0, "PORT_Dir(<Mask>)", "PORT_Dir(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PIN_Out", 0, "PIN_Out(<Pin>, <Value>)", "PIN_Out(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PORT_Out", 0, "PORT_Out(<Value>)", "PORT_Out(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PIN_In", 0, "PIN_In(<Pin>, <Result>)", "PIN_In(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PORT_In", 0, "PORT_In(<Result>)", "PORT_In(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.I2C
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("I2C_Start", 0, "I2C_Start()", "I2C_Start(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("I2C_Stop", 0, "I2C_Stop()", "I2C_Stop(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("I2C_Send", 0, "I2C_Send(BYTE)", "I2C_Send(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("I2C_Receive", 0, "I2C_Receive(send_ack, received_byte)", "I2C_Receive(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.LCD
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("LCD_Init", 0, "LCD_Init(<mode>)", "LCD_Init(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("LCD_Char", 0, "LCD_Char(<character>)", "LCD_Char(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("LCD_Command", 0, "LCD_Command(<command>, <Adr or Data>)", "LCD_Command(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("LCD_String", 0, "LCD_String(<Const.string>)", "LCD_String(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("LCD_Decimal", 0, "LCD_Decimal(<variable>, <fill type>)", "LCD_Decimal(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("LCD_Hex", 0, "LCD_Hex(<variable>, <fill type>)", "LCD_Hex(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.PWM
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("PWM_Start", 0, "PWM_Start(<clock>, <period>, <duty>)", "PWM_Start(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PWM_Start_ext", 0, "PWM_Start_ext(<clock>, <period>, <duty>)", "PWM_Start_ext(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("PWM_Stop", 0, "PWM_Stop()", "PWM_Stop(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.SCI
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("SER_Setup", 0, "SER_Setup(<Buffer Size>,  <BaudRate>)", "SER_Setup(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Put_char", 0, "SER_Put_char(<character>)", "SER_Put_char(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Get_char", 0, "SER_Get_char(<wait>, <received>)", "SER_Get_char(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Flush_in", 0, "SER_Flush_in()", "SER_Flush_in(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Control", 0, "SER_Control(<suspend>)", "SER_Control(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Put_string", 0, "SER_Put_string(<constant string>)", "SER_Put_string(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Put_decimal", 0, "SER_Put_decimal(<variable>, <fill-type>)", "SER_Put_decimal(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SER_Put_hex", 0, "SER_Put_hex(<variable>, <fill-type>)", "SER_Put_hex(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.SPI
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("SPI_Setup", 0, "SPI_Setup(<master/slave>, <prescaler rate>, <fine divisor>, <mode>, <bit direction>)", "SPI_Setup(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SPI_Transfer", 0, "SPI_Transfer(<send-byte>, <wait complete>, <received>)", "SPI_Transfer(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SPI_Received", 0, "SPI_Received(<Received>)", "SPI_Received(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SPI_Done", 0, "SPI_Done(<done>)", "SPI_Done(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("SPI_Reply", 0, "SPI_Reply(<reply-data>)", "SPI_Reply(", ")"))
                            xList.Show()
                        Case ObjParser.ObjType.TIMIO
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_Capture", 0, "TIMIO_Capture(<Signal>)", "TIMIO_Capture(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_Output", 0, "TIMIO_Output(<Time delay>, <Action>))", "TIMIO_Output(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_Get_time", 0, "TIMIO_Get_time()", "TIMIO_Get_time(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_Out", 0, "TIMIO_Out(<value>)", "TIMIO_Out(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_In", 0, "TIMIO_In(<variable>)", "TIMIO_In(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("TIMIO_Kill", 0, "TIMIO_Kill()", "TIMIO_Kill()"))
                            xList.Show()
                        Case ObjParser.ObjType.WIRE1
                            xList.Clear()
                            xList.Add(New IntelliPromptMemberListItem("WR1_Init", 0, "WR1_Init()", "WR1_Init()"))
                            xList.Add(New IntelliPromptMemberListItem("WR1_Write", 0, "WR1_Write(<byte>)", "WR1_Write(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("WR1_Read", 0, "WR1_Read(<result>)", "WR1_Read(", ")"))
                            xList.Add(New IntelliPromptMemberListItem("WR1_Low", 0, "WR1_Low()", "WR1_Low()"))
                            xList.Add(New IntelliPromptMemberListItem("WR1_High", 0, "WR1_High()", "WR1_High()"))
                            xList.Show()
                        ' An object of any other type leaves the list empty and not shown by this
                        ' block.
                        Case Else
                            xList.Clear()
                    End Select

                End If
            End If
        ElseIf e.Trigger.Key = "ConstListTrigger" Then
            ' The description panel is cleared first so a stale description does not remain when
            ' no list is found.
            DirectCast(Me.ParentForm, frmMain).pDesc.Text = ""
            Dim Param As Integer
            Dim xStream As TextStream = seMain.Document.GetTextStream(seMain.Document.Lines(Position.Line).StartOffset + Position.Character)
            Dim m As Integer
            Dim lookback As Integer = 255
            Dim SubRouteName As String
            Dim SubRoute As Boolean = False
            ' The backward scan reads at most 256 characters, and fewer near the line start: at
            ' character 10, lookback is 9, so the loop reads 10 characters, back to the line's
            ' first character.
            If Position.Character < 255 Then
                lookback = Position.Character - 1
            End If
            ' Characters are read backwards from the caret. Commas are counted until the nearest
            ' "(" or ")", and setting m to 256 ends the loop because it exceeds every possible
            ' lookback.
            For m = 0 To lookback
                Dim xVar As String = xStream.ReadReverse.ToString
                If xVar = "(" Then
                    ' With the stream just before "(", stepping back one word start and then to
                    ' that word's end isolates the called name.
                    xStream.GoToPreviousWordStart()
                    Dim WordStart As Integer = xStream.Position
                    xStream.GoToCurrentWordEnd()
                    Dim WordEnd As Integer = xStream.Position
                    SubRouteName = seMain.Document.GetSubString(WordStart, WordEnd - WordStart)
                    SubRoute = True
                    m = 256
                ElseIf xVar = ")" Then
                    SubRoute = False
                    m = 256
                End If
                ' The comma count is the zero-based argument index. For "PWM_Start(a, b," with the
                ' caret after the last comma, two commas are read before "(", giving Param 2 and
                ' SubRouteName "PWM_Start".
                If xVar = "," Then
                    Param += 1
                End If
            Next
            If SubRoute Then
                Dim ListDesc As ConstLister.ConstListType
                Dim Found As Boolean = False
                ' Names are looked up in lower case, with the argument index choosing which
                ' constant list of that subroutine to return.
                ListDesc = aContLister.GetConstList(SubRouteName.ToLower, Param)
                Dim xitem As ConstLister.ConstListUnit
                ' There are three outcomes. A null ContList shows nothing, a non-empty one fills
                ' the list with each constant prefixed by MainDesc, and an empty one puts MainDesc
                ' alone in the parent's description panel.
                If Not ListDesc.ContList Is Nothing Then
                    If ListDesc.ContList.Length > 0 Then
                        For Each xitem In ListDesc.ContList
                            xList.Add(New IntelliPromptMemberListItem(xitem.ConstName, 0, ListDesc.MainDesc & " " & xitem.Description))
                            Found = True
                        Next
                    Else
                        DirectCast(Me.ParentForm, frmMain).pDesc.Text = ListDesc.MainDesc
                    End If
                End If
                If Found Then
                    xList.Show()
                End If
            End If
        ElseIf e.Trigger.Key = "ParListTrigger" Then
            ' Same lookup as ConstListTrigger, but the name is the word two word-starts back from
            ' the caret rather than the word before a scanned "(".
            DirectCast(Me.ParentForm, frmMain).pDesc.Text = ""
            Dim xStream As TextStream = seMain.Document.GetTextStream(seMain.Document.Lines(Position.Line).StartOffset + Position.Character)
            xList.Clear()

            xStream.GoToPreviousWordStart()
            xStream.GoToPreviousWordStart()
            Dim WordStart As Integer = xStream.Position
            xStream.GoToCurrentWordEnd()
            Dim WordEnd As Integer = xStream.Position
            Dim Word As String = seMain.Document.GetSubString(WordStart, WordEnd - WordStart)
            Dim Found As Boolean = False
            Dim Param As Integer
            ' Param is never assigned here, so it keeps its default of 0 and the lookup always
            ' asks for the first parameter's list.
            Dim par As ConstLister.ConstListType = aContLister.GetConstList(Word.ToLower, Param)
            Dim xitem As ConstLister.ConstListUnit
            If Not par.ContList Is Nothing Then
                If par.ContList.Length > 0 Then
                    For Each xitem In par.ContList
                        xList.Add(New IntelliPromptMemberListItem(xitem.ConstName, 0, par.MainDesc & " " & xitem.Description))
                        Found = True
                    Next
                Else
                    DirectCast(Me.ParentForm, frmMain).pDesc.Text = par.MainDesc
                End If
            End If
            If Found Then
                xList.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Status panels show the caret's display line, character and column. The object table is
    ''' rebuilt only when the caret is on a different line from the last edited one and an edit is
    ''' pending, so the full scan runs once per edited line rather than on every keystroke.
    ''' </summary>
    Private Sub seMain_SelectionChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.SelectionEventArgs) Handles seMain.SelectionChanged
        DirectCast(Me.ParentForm, frmMain).pLine.Text = "Line: " & seMain.Caret.DisplayPosition.Line.ToString
        DirectCast(Me.ParentForm, frmMain).pChar.Text = "Char: " & seMain.Caret.DisplayPosition.Character.ToString
        DirectCast(Me.ParentForm, frmMain).pCol.Text = "Col: " & seMain.Caret.DisplayCharacterColumn.ToString
        If seMain.Caret.DisplayPosition.Line <> LastLine Then
            If Change Then
                Change = False
                ParseObj()
            End If
        End If
    End Sub

    Private Sub seMain_IntelliPromptQuickInfoRequested(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.IntelliPromptQuickInfoEventArgs) Handles seMain.IntelliPromptQuickInfoRequested
        Dim ch As Character = seMain.Document.Characters(e.TokenRange.Min)
        Dim lang As SyntaxLanguage = seMain.LanguageDomain(ch.LanguageIndex)
    End Sub

    Private Sub seMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles seMain.KeyPress
        ' Typing ")" ends the current call's argument list, so its description is removed from the
        ' panel.
        If e.KeyChar = ")" Then
            DirectCast(Me.ParentForm, frmMain).pDesc.Text = ""
        End If
    End Sub

    Private Sub seMain_IntelliPromptMemberListSelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles seMain.IntelliPromptMemberListSelectedItemChanged
        ' As the user moves through an open list, the selected item's description is shown in the
        ' parent's panel; for constant items that is the subroutine's MainDesc followed by the
        ' constant's own text.
        DirectCast(Me.ParentForm, frmMain).pDesc.Text = seMain.IntelliPrompt.MemberList.SelectedItem.Description
    End Sub

    Private Sub seMain_IntelliPromptMemberListClosed(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles seMain.IntelliPromptMemberListClosed
        ' After an item is accepted (not cancelled), a pre-text ending in "(" means a call was
        ' just inserted. The list is then reopened with that call's first-argument constants.
        If Not e.Cancel Then
            If seMain.IntelliPrompt.MemberList.SelectedItem.AutoCompletePreText.EndsWith("(") Then

                Dim Position As Position = seMain.Document.CurrentView.Selection.EndPosition
                Dim xList As IntelliPromptMemberList = seMain.IntelliPrompt.MemberList
                Dim xStream As TextStream = seMain.Document.GetTextStream(seMain.Document.Lines(Position.Line).StartOffset + Position.Character)
                xList.Clear()

                Dim LoopVar As Integer = 0
                Dim SubRouteName As String
                ' Scans backwards from the caret until it meets "(". Setting LoopVar to 256
                ' followed by the increment to 257 ends the loop, and without a "(" the loop reads
                ' 257 characters.
                Do
                    Dim xVar As String = xStream.ReadReverse.ToString()
                    If xVar = "(" Then
                        xStream.GoToPreviousWordStart()
                        Dim WordStart As Integer = xStream.Position
                        xStream.GoToCurrentWordEnd()
                        Dim WordEnd As Integer = xStream.Position
                        SubRouteName = seMain.Document.GetSubString(WordStart, WordEnd - WordStart)
                        LoopVar = 256
                    End If
                    LoopVar += 1
                Loop Until LoopVar > 256
                Dim Found As Boolean = False
                Dim ListDesc As ConstLister.ConstListType
                Dim ParamNo As Integer
                ' ParamNo is never assigned, so it is 0 and the lookup returns the list for the
                ' first argument.
                ListDesc = aContLister.GetConstList(SubRouteName.ToLower, ParamNo)
                Dim xitem As ConstLister.ConstListUnit
                ' Unlike the trigger paths, constants are listed without the MainDesc prefix, and
                ' MainDesc is written to the panel whenever a list description is returned.
                If Not ListDesc.ContList Is Nothing Then
                    For Each xitem In ListDesc.ContList
                        xList.Add(New IntelliPromptMemberListItem(xitem.ConstName, 0, xitem.Description))
                        Found = True
                    Next
                End If
                DirectCast(Me.ParentForm, frmMain).pDesc.Text = ListDesc.MainDesc

                If Found Then
                    xList.Show()
                End If

            End If
        End If
    End Sub

    Private Sub seMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles seMain.KeyDown
    End Sub

    Private Sub seMain_IntelliPromptMemberListClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles seMain.IntelliPromptMemberListClosing
        ' Clears the description whenever a member list starts to close; MemberListClosed can set
        ' it again when it reopens a constant list.
        DirectCast(Me.ParentForm, frmMain).pDesc.Text = ""
    End Sub

    ''' <summary>
    ''' The Cut, Copy, Paste, Undo and Redo menu items pass straight through to the editor's current
    ''' view and its undo stack.
    ''' </summary>
    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        seMain.Document.CurrentView.CutToClipboard()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        seMain.Document.CurrentView.CopyToClipboard()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        seMain.Document.CurrentView.PasteFromClipboard()
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        seMain.Document.UndoRedo.Undo()
    End Sub

    Private Sub mnuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedo.Click
        seMain.Document.UndoRedo.Redo()
    End Sub

    ''' <summary>
    ''' Each time the context menu opens, Undo and Redo are enabled only when the undo stack has a
    ''' step in that direction.
    ''' </summary>
    Private Sub pumEdit_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pumEdit.Popup
        If seMain.Document.UndoRedo.CanUndo Then
            mnuUndo.Enabled = True
        Else
            mnuUndo.Enabled = False
        End If
        If seMain.Document.UndoRedo.CanRedo Then
            mnuRedo.Enabled = True
        Else
            mnuRedo.Enabled = False
        End If
    End Sub
End Class
