Imports Xunit.Abstractions

<Assembly: Xunit.TestFramework("Braletix.Tests.TestDisplay", "Braletix.Tests")>

''' <summary>
''' xunit's test framework, which first gives these tests an X server of their own (Xvfb, on the first free
''' display, until this program ends), before any form is made: the 006 tests, run beside them, show and
''' activate their windows on the display that both were given, which took the focus (and with it an open
''' drop-down or editor) and the mouse clicks from these tests' forms. Where Xvfb does not start, the tests keep
''' the display they were given.
''' </summary>
Public Class TestDisplay
    Inherits Xunit.Sdk.XunitTestFramework

    Public Sub New(sink As IMessageSink)
        MyBase.New(sink)
        If Environment.GetEnvironmentVariable("DISPLAY") Is Nothing OrElse Environment.GetEnvironmentVariable("BRALETIX_TEST_DISPLAY") IsNot Nothing Then Return
        Dim script = "exec </dev/null 2>/dev/null; Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>&1 >/dev/null & " &
                     $"while kill -0 {Process.GetCurrentProcess().Id}; do sleep 1; done; kill $!"
        Dim xvfb = Process.Start(New ProcessStartInfo("sh", "-c """ & script & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim number = xvfb.StandardOutput.ReadLine()
        If number Is Nothing Then Return
        Environment.SetEnvironmentVariable("DISPLAY", ":" & number)
        Environment.SetEnvironmentVariable("BRALETIX_TEST_DISPLAY", ":" & number)
    End Sub

End Class
