''' <summary>
''' Entry point that opens Form1, with assembly loading set up for hosting several application
''' domains.
''' </summary>
Public Class Startup
    <System.LoaderOptimizationAttribute(System.LoaderOptimization.MultiDomainHost)> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New Form1())
    End Sub
End Class
