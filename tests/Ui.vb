Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives forms in the test process as a user would: keys go through the controls' own event
''' methods, and file dialogs are answered through the X server by xdotool.
''' </summary>
Public Module Ui
    Public Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, New Object() {Args})
    End Sub

    Public Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Sub Press(ByVal Target As Control, ByVal Key As Char)
        Raise(Target, "OnKeyPress", New KeyPressEventArgs(Key))
    End Sub

    Public Sub KeyDown(ByVal Target As Control, ByVal Key As Keys)
        Raise(Target, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>Sets the text and presses Enter.</summary>
    Public Sub Enter(ByVal Target As Control, ByVal Text As String)
        Target.Text = Text
        Press(Target, ChrW(13))
    End Sub

    ''' <summary>Lets timers and painting run for a while.</summary>
    Public Sub Pump(ByVal Milliseconds As Integer, Optional ByVal Until As Func(Of Boolean) = Nothing)
        Dim Deadline As Date = Now.AddMilliseconds(Milliseconds)
        While Now < Deadline AndAlso (Until Is Nothing OrElse Not Until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Runs Act on the first open form that passes Match, from a timer on this thread, so it
    ''' also reaches modal dialogs shown after this call.
    ''' </summary>
    Public Sub WhenShown(ByVal Match As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
        Dim Poll As New Timer With {.Interval = 100}
        AddHandler Poll.Tick, Sub()
                                  Dim Found As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Match(f))
                                  If Found Is Nothing Then Return
                                  Poll.Stop()
                                  Act(Found)
                              End Sub
        Poll.Start()
    End Sub

    ''' <summary>The text of the next message box, which is then closed with its first button.</summary>
    Public Function NextMessage(Optional ByVal Answer As String = Nothing) As Func(Of String)
        Dim Text As String = Nothing
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      Text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                      f.Controls.OfType(Of Button)().First(Function(b) Answer Is Nothing OrElse b.Text = Answer).PerformClick()
                  End Sub)
        Return Function() Text
    End Function

    ''' <summary>Answers the next file dialog titled Title with Name, from another thread.</summary>
    Public Sub Answer(ByVal Title As String, ByVal Name As String)
        Dim Helper As New Threading.Thread(Sub()
                                               Line.X("search --sync --onlyvisible --name ""^" & Title & "$"" windowfocus")
                                               Threading.Thread.Sleep(700)
                                               Line.X("type --delay 10 """ & Name & """")
                                               Line.X("key Return")
                                           End Sub)
        Helper.IsBackground = True
        Helper.Start()
    End Sub
End Module
