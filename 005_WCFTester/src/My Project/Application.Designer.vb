Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            ' Under Mono a WCF call made on a thread that holds the Windows Forms synchronization
            ' context now and then waits out its whole send timeout, so the form installs none.
            System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
            Me.MainForm = Global.WCFTester.Form1
        End Sub

    End Class

End Namespace
