''' <summary>
''' Starts the updater form, passing the command-line arguments through when any are given, and
''' otherwise using the parameterless constructor.
''' </summary>
Module Program
    ''' <summary>
    ''' 应用程序的主入口点。
    ''' </summary>
    <STAThread> _
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        If args.Length <> 0 Then
            Application.Run(New FrmUpdate(args))
        Else
            Application.Run(New FrmUpdate)
        End If
    End Sub


End Module
