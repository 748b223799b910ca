Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' What a user does on the test thread: waits while the forms work, clicks and answers the modal
''' dialogs that a click opens, and reads a message box.
''' </summary>
Friend Module FormSteps

    Public Sub Pump(done As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(15)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done(), "timed out")
    End Sub

    ''' <summary>
    ''' Lets the forms work for a while.
    ''' </summary>
    Public Sub Wait(milliseconds As Integer)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Runs click on the test thread; each modal dialog that it opens goes to answer, once, from the
    ''' dialog's own message loop (so that a dialog the answer opens is answered too).
    ''' </summary>
    Public Sub Click(click As Action, answer As Action(Of Form))
        Dim answered As New HashSet(Of Form)
        Using t As New Timer() With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.IsHandleCreated AndAlso answered.Add(x)).ToList()
                                       f.BeginInvoke(New Action(Sub() answer(f)))
                                   Next
                               End Sub
            t.Start()
            click()
        End Using
    End Sub

    ''' <summary>
    ''' A click of the mouse at a point of a control, through the X server (xdotool), and what the forms do then.
    ''' </summary>
    Public Sub MouseClick(control As Control, at As System.Drawing.Point)
        Dim p = control.PointToScreen(at)
        Process.Start("xdotool", $"mousemove {p.X} {p.Y} click 1").WaitForExit()
        Wait(300)
    End Sub

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Sends Mono's file dialog to its Personal place (the home folder), as a user goes there: the
    ''' dialog opens in its last folder, or in a Desktop folder that a new machine lacks once that is
    ''' gone, and refuses to open or save from a folder that is not there. It first draws the
    ''' thumbnails of a last folder that holds pictures: leaving the folder stops their thread, which
    ''' waits for the dialog's.
    ''' </summary>
    Public Sub GoHome(dialog As Form)
        Wait(1000)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(AllControls(dialog).Single(Function(c) c.Text = "Personal"), {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The text of a message box: Mono's keeps it in the field msgbox_text.
    ''' </summary>
    Public Function MessageText(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

End Module
