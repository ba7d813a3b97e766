Imports System.Reflection

''' <summary>Drives the program's windows in a test as a user would.</summary>
Module TestUi
    ''' <summary>Processes window events until the condition holds, for at most five seconds.</summary>
    Public Function Pump(ByVal done As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(5)
        Do While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return done()
    End Function

    ''' <summary>Runs the action once from the window events, after the given time.</summary>
    Public Sub Later(ByVal milliseconds As Integer, ByVal action As Action)
        Dim t As New Timer With {.Interval = milliseconds}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               action()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Raises a protected event method, as a user's click or drop would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, {e})
    End Sub

    ''' <summary>Answers the next message box with OK and gives its text.</summary>
    Public Function AnswerMessageBox(ByVal action As Action) As String
        Dim text As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                   t.Stop()
                                   text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                                   box.Controls.OfType(Of Button)().First().PerformClick()
                               Next
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return text
    End Function

    Public Function Find(ByVal form As Control, ByVal name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function
End Module
