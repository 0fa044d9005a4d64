''' <summary>
''' Example host of the module: it does the host's part and no more. Sign-in (LoginForm) checks the
''' licence first; without a valid licence the form says why, closes, and the example ends.
''' </summary>
Module Program
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        TelrolixPath.CheckDirectory()
        Using app As New TelrolixAppForm
            Try
                app.Initialize()
            Catch ex As Exception
                Console.WriteLine($"TelrolixHost: {ex.Message}")
                Return
            End Try
            Dim comportThread As New Threading.Thread(AddressOf Test.TestComportTask.ComportTask) With {.IsBackground = True}
            comportThread.Start()
            Application.Run(New FrmHost(app))
        End Using
    End Sub
End Module
