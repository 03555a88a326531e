Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives forms in the test process as a user would: keys go through the controls' own event
''' methods, and file dialogs are answered through the X server by xdotool.
''' </summary>
Public Module Ui
    Private Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, New Object() {Args})
    End Sub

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

    ''' <summary>Answers the next file dialog titled Title with Name, from another thread.</summary>
    Public Sub Answer(ByVal Title As String, ByVal Name As String)
        Dim Helper As New Threading.Thread(Sub()
                                               Line.X("search --sync --name ^" & Title & "$")
                                               Threading.Thread.Sleep(700)
                                               Line.X("type --delay 10 """ & Name & """")
                                               Line.X("key Return")
                                           End Sub)
        Helper.IsBackground = True
        Helper.Start()
    End Sub
End Module
