''' <summary>
''' Runs SQL on the company database and returns the rows.
''' </summary>
Public Module SQLDb
    ''' <summary>
    ''' Fills a table from sQuery through the connection kind that sType names (ODBC).
    ''' </summary>
    Public Function getdata(ByVal sType As String, ByVal sConnStr As String, ByVal sQuery As String) As DataTable
        If UCase(Trim(sType)) <> "ODBC" Then Throw New NotSupportedException("Connection type " & sType)
        Dim dt As New DataTable
        Using da As New OdbcDataAdapter(sQuery, sConnStr)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' As getdata, with a leading serial column ROWID numbered from 1.
    ''' </summary>
    Public Function getdataseq(ByVal sType As String, ByVal sConnStr As String, ByVal sQuery As String) As DataTable
        Dim dt As DataTable = getdata(sType, sConnStr, sQuery)
        dt.Columns.Add("ROWID", GetType(Integer)).SetOrdinal(0)
        For i As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(i)("ROWID") = i + 1
        Next i
        Return dt
    End Function
End Module
