' Stand-in for the client's shell program: starts the shell with the module.
Imports System.IO

Public Module Program

    ''' <summary>
    ''' The first argument, when given, is the folder of the data files; else the Data folder beside the program.
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        Dim dataFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
        If args.Length > 0 Then dataFolder = args(0)
        Application.EnableVisualStyles()
        Application.Run(New ShellForm(dataFolder))
    End Sub

End Module
