Imports MODSQLDb.SQLDb
Imports MODGlobalShare.DLLModule

''' <summary>
''' The search box that the forms' look-up buttons and F2 open.
''' </summary>
Public Module HelpModule
    ''' <summary>
    ''' Opens a modal search box over the items (sWhat "itemcode") or the accounts ("acctcode").
    ''' Typing narrows the list, starting from sText; Enter or a double-click returns the chosen
    ''' code, while Esc or closing the box returns sText unchanged.
    ''' </summary>
    Public Function HelpShow(ByVal sWhat As String, ByVal sFormName As String, ByVal sText As String, ByVal sField As String, ByVal sFilter As String) As String
        Dim sQuery As String = "select itemcode,itemdesc from icitems order by itemcode"
        If sWhat = "acctcode" Then sQuery = "select acctcode,acctname from glaccounts order by acctcode"
        Dim dt As DataTable = getdata(dsnCompType, dsnCompStr, sQuery)
        Dim sChosen As String = sText
        Dim frm As New Form With {.Text = "Search " & sField, .KeyPreview = True, .Size = New Size(420, 360),
            .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False}
        Dim txtfind As New TextBox With {.Dock = DockStyle.Top, .Text = sText}
        Dim lstfound As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True,
            .MultiSelect = False, .HideSelection = False}
        lstfound.Columns.Add(sField, 120)
        lstfound.Columns.Add("Description", 260)
        frm.Controls.Add(lstfound)
        frm.Controls.Add(txtfind)

        ' Lists the rows whose code or description holds the typed text, the first one selected.
        Dim fill = Sub()
                       lstfound.Items.Clear()
                       For Each r As DataRow In dt.Rows
                           If InStr(r(0) & " " & r(1), txtfind.Text, CompareMethod.Text) > 0 Then lstfound.Items.Add(New ListViewItem({r(0) & "", r(1) & ""}))
                       Next
                       If lstfound.Items.Count > 0 Then lstfound.Items(0).Selected = True
                   End Sub
        Dim choose = Sub()
                         If lstfound.SelectedItems.Count > 0 Then sChosen = lstfound.SelectedItems(0).Text
                         frm.Close()
                     End Sub
        AddHandler txtfind.TextChanged, Sub() fill()
        AddHandler lstfound.DoubleClick, Sub() choose()
        AddHandler frm.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                    If e.KeyCode = Keys.Enter Then
                                        e.Handled = True
                                        choose()
                                    ElseIf e.KeyCode = Keys.Escape Then
                                        frm.Close()
                                    ElseIf e.KeyCode = Keys.Down AndAlso txtfind.Focused Then
                                        lstfound.Focus()
                                    End If
                                End Sub
        fill()
        frm.ActiveControl = txtfind
        frm.ShowDialog()
        frm.Dispose()
        Return sChosen
    End Function
End Module
