''' <summary>
''' The settings that the host program's menu fills before it opens a form.
''' </summary>
Public Module DLLModule
    Public sComponentPath As String = ""
    Public sStartupPath As String = ""
    Public sMenudesc As String = ""
    Public sCompName As String = ""
    Public sUserId As String = ""
    ' Characters 1 to 4 are the add, edit, delete and print flags; "1" allows the action.
    Public sAccess As String = ""
    ' The connection kind (ODBC) and its connection string for the company database.
    Public dsnCompType As String = "ODBC"
    Public dsnCompStr As String = ""
    ' A DateTimePicker refuses Date's zero value, so the report dates start at today.
    Public mdatefm As Date = Today
    Public mdateto As Date = Today
    Public sDTDefaultFMT As String = "dd/MMM/yyyy"
    Public sDtQuery As String = "yyyy-MM-dd"
    Public sdtqueryiso As String = "yyyyMMdd"
    Public sDtFormatMMM As String = "dd-MMM-yyyy"
End Module
