Imports MODSQLDb.SQLDb
Imports MODGlobalShare.DLLModule

''' <summary>
''' Finance look-ups shared by the forms.
''' </summary>
Public Module FinModule
    ''' <summary>
    ''' The company's projects: projcode and projdesc.
    ''' </summary>
    Public Function GetProjects() As DataTable
        Return getdata(dsnCompType, dsnCompStr, "select projcode,projdesc from glprojects order by projdesc")
    End Function
End Module
