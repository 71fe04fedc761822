Imports MODGlobalShare.DLLModule

''' <summary>
''' Does the host menu's part: fills the shared settings and opens the Item wise Sales form.
''' Usage: Start.exe "connection string" [connection kind, ODBC by default]
''' </summary>
Module Start
    Sub Main(ByVal args() As String)
        sCompName = "Demo Company"
        sUserId = "ADMIN"
        sAccess = "1111"
        sMenudesc = "Item wise Sales"
        If args.Length > 0 Then dsnCompStr = args(0)
        If args.Length > 1 Then dsnCompType = args(1)
        sStartupPath = Application.StartupPath
        IO.Directory.CreateDirectory(IO.Path.Combine(sStartupPath, "parameters"))
        sComponentPath = IO.Path.GetDirectoryName(GetType(MODOESALEITMW.OESaleItmw).Assembly.Location)
        Application.EnableVisualStyles()
        Application.Run(New MODOESALEITMW.OESaleItmw)
    End Sub
End Module
