' Builds an item-wise sales summary form: the user picks a date range and can filter by item,
' account, project and sales units, then the form queries sales and sales-return transactions and
' shows one row per item in a read-only grid. Load fills the date pickers from small text files
' under the parameters folder, binds the project list and reloads the sales unit check list. Show
' Report writes the chosen dates back to those files, builds one SQL string and binds the result
' to DataGridView1. The print button then renders that grid as HTML in a modal browser dialog, so
' it only has data after Show Report has run.
Imports System.ComponentModel
Imports System.Data.Odbc
Imports MODICModule.ICModule
Imports MODFinModule.FinModule
Imports MODSQLDb.SQLDb
Imports MODHelpSearchBox.HelpModule
Imports MODGlobalShare.DLLModule

Public Class OESaleItmw

    ''' <summary>
    ''' Guards the one-time setup in Load: it is set to 1 on the first pass, so later Load events
    ''' skip straight to reloading the sales units.
    ''' </summary>
    Dim ActiInit As Integer = 0
    Private misErrors As VariantType
    ''' <summary>
    ''' Holds the last SQL text built by Load or Show Report; each builder overwrites it before
    ''' running it.
    ''' </summary>
    Dim mQuery As String
    Dim mErrMessage As String
    Dim AlowAdd As Boolean
    Dim AlowEdt As Boolean
    Dim AlowDel As Boolean
    Dim AlowPrnt As Boolean
    ''' <summary>
    ''' Result of the report query, kept as the grid's data source so the grid and HTML export read
    ''' the same rows.
    ''' </summary>
    Dim dtTable As DataTable
    ''' <summary>
    ''' Turns Enter into Tab for text boxes, combo boxes and date pickers so the user can move
    ''' through the criteria fields with Enter; Enter on any other control, such as a button or the
    ''' grid, keeps its normal behaviour.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim keyPressed As Keys = CType(msg.WParam.ToInt32, System.Windows.Forms.Keys)
        Select Case keyPressed
            Case Keys.Enter
                ' Compares the exact runtime type name, so a control derived from TextBox with a
                ' different type name does not get the Enter-to-Tab handling.
                Dim nam As String = Me.ActiveControl.GetType.Name.Trim.ToUpper
                If nam = "TextBox".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                ElseIf nam = "ComboBox".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                ElseIf nam = "DateTimePicker".ToUpper Then
                    SendKeys.Send("{tab}")
                    Return True
                Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
                End If
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
    End Function
    ''' <summary>
    ''' Keeps the form centred in the working area of its screen after every resize; for a 1920x1040
    ''' area at the origin and an 800x600 form, Top = 520 - 300 = 220 and Left = 960 - 400 = 560.
    ''' </summary>
    Private Sub OESaleItmw_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim workingRectangle As Rectangle = Screen.FromControl(Me).WorkingArea
        Me.Top = workingRectangle.Top + CInt((workingRectangle.Height / 2) - (Me.Height / 2))
        Me.Left = workingRectangle.Left + CInt((workingRectangle.Width / 2) - (Me.Width / 2))
    End Sub

    Private Sub OESaleItmw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ActiInit <= 0 Then
            ActiInit = 1
            Dim sAppVersion As String = ""
            ' The version in the title is read from the assembly's DLL file under sComponentPath;
            ' if that file is not there, the title ends with an empty release number.
            Dim sAssemblyName As String = Me.GetType().Assembly.GetName().Name
            sAssemblyName = sAssemblyName + ".dll"
            Dim ver As Object
            If System.IO.File.Exists(sComponentPath & "\" & sAssemblyName) Then
                ver = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & sAssemblyName)
                sAppVersion = ver.FileVersion.ToString
            End If
            Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Rel. " & sAppVersion
            ' Each access flag is one position of sAccess, so "1101" allows add, edit and print
            ' but not delete; a shorter string yields an empty Mid result and therefore False.
            AlowAdd = Mid(sAccess, 1, 1) = "1"
            AlowEdt = Mid(sAccess, 2, 1) = "1"
            AlowDel = Mid(sAccess, 3, 1) = "1"
            AlowPrnt = Mid(sAccess, 4, 1) = "1"

            ' A missing or unparseable date file is ignored, leaving mdatefm and mdateto with
            ' whatever values they already had.
            On Error Resume Next
            If IO.File.Exists(sStartupPath & "\parameters\datefm.txt") Then mdatefm = CDate(System.IO.File.ReadAllText(sStartupPath & "\parameters\datefm.txt"))
            If IO.File.Exists(sStartupPath & "\parameters\dateto.txt") Then mdateto = CDate(System.IO.File.ReadAllText(sStartupPath & "\parameters\dateto.txt"))
            On Error GoTo 0
            datefm.Format = DateTimePickerFormat.Custom
            datefm.CustomFormat = sDTDefaultFMT
            ' Passing the date through the default display format and back keeps only what that
            ' format shows, so the picker value matches its custom display.
            datefm.Value = CDate(Format(mdatefm, sDTDefaultFMT))
            dateto.Format = DateTimePickerFormat.Custom
            dateto.CustomFormat = sDTDefaultFMT
            dateto.Value = CDate(Format(mdateto, sDTDefaultFMT))

            bindprojects()


        End If

        ' Runs on every Load, not only the first, so the unit list is rebuilt and any earlier
        ' check marks are lost. Cancelled units are excluded.
        mQuery = "select sunitcode,sunitprefix,sunitdesc from glsalesunits where isnull(iscancel,0)<=0 order by sunitprefix "
        Dim dtUnits As DataTable = getdata(dsnCompType, dsnCompStr, mQuery)
        sunitlist.Enabled = True
        sunitlist.Items.Clear()
        For i As Integer = 0 To dtUnits.Rows.Count - 1
            ' Each entry reads as "prefix - description"; Show Report later recovers the prefix
            ' from the first two characters of this text.
            sunitlist.Items.Add(dtUnits.Rows.Item(i)("sunitprefix") & " - " & dtUnits.Rows.Item(i)("sunitdesc"))
        Next i
    End Sub
    ''' <summary>
    ''' Binds projects by description with projcode as the value, then clears the selection so the
    ''' project filter starts empty.
    ''' </summary>
    Private Sub bindprojects()
        Dim dtable1 As DataTable = GetProjects()
        projdesc.DisplayMember = "projdesc"
        projdesc.ValueMember = "projcode"
        projdesc.DataSource = dtable1.DefaultView
        projdesc.SelectedIndex = -1
        projdesc.Text = ""
    End Sub
    ''' <summary>
    ''' The help button and F2 in the item code box open the same lookup, which returns the chosen
    ''' code or the current text; focus returns to the box afterwards.
    ''' </summary>
    Private Sub h_itemcode_Click(sender As Object, e As EventArgs) Handles h_itemcode.Click
        itemcode.Text = HelpShow("itemcode", Me.Name, itemcode.Text, "itemcode", "")
        itemcode.Focus()
    End Sub
    Private Sub h_acctcode_Click(sender As Object, e As EventArgs) Handles h_acctcode.Click
        acctcode.Text = HelpShow("acctcode", Me.Name, acctcode.Text, "acctcode", "")
        acctcode.Focus()
    End Sub
    Private Sub itemcode_KeyDown(sender As Object, e As KeyEventArgs) Handles itemcode.KeyDown
        If e.KeyCode = Keys.F2 Then
            itemcode.Text = HelpShow("itemcode", Me.Name, itemcode.Text, "itemcode", "")
            itemcode.Focus()
        End If
    End Sub
    Private Sub acctcode_KeyDown(sender As Object, e As KeyEventArgs) Handles acctcode.KeyDown
        If e.KeyCode = Keys.F2 Then
            acctcode.Text = HelpShow("acctcode", Me.Name, acctcode.Text, "acctcode", "")
            acctcode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Reads the pickers back through the default format, saves them for the next Load, then builds
    ''' and runs the summary query.
    ''' </summary>
    Private Sub cmdShowReport_Click(sender As Object, e As EventArgs) Handles cmdShowReport.Click
        mdatefm = CDate(Format(datefm.Value, sDTDefaultFMT))
        mdateto = CDate(Format(dateto.Value, sDTDefaultFMT))
        Dim scntr As String = ""
        Dim item As Object
        ' Builds a quoted list from the checked units, e.g. "AB - North" and "CD - South" give
        ' 'AB','CD'. No checked units leaves it empty, which turns the unit filter off.
        For Each item In sunitlist.CheckedItems
            If Len(Trim(scntr)) <> 0 Then scntr = scntr + ","
            scntr = scntr + "'" + Replace(Strings.Left(UCase(item.ToString), 2), "'", "''") + "'"
        Next


        On Error Resume Next
        ' Write failures are ignored, so the report still runs when the parameters folder cannot
        ' be written.
        System.IO.File.WriteAllText(sStartupPath & "\parameters\datefm.txt", Format(mdatefm, sDtQuery))
        System.IO.File.WriteAllText(sStartupPath & "\parameters\dateto.txt", Format(mdateto, sDtQuery))
        On Error GoTo 0
        misErrors = VariantType.Empty
        If misErrors > 0 Then Exit Sub

        Me.Cursor = Cursors.Arrow
        ' The outer select sums the inner rows per item. lastSLSrate takes one rate from the SLS
        ' voucher with the highest vochno for that item, looking at all non-cancelled sales and
        ' ignoring the date and other filters.
        mQuery = "select dt.itemcode,y.itemdesc,"
        mQuery = mQuery + "sum(isnull(dt.SLSqty,0)) as SLSqty,sum(isnull(dt.SRTqty,0)) as SRTqty,"
        mQuery = mQuery + "sum(isnull(dt.netSLS,0)) as netSLS,"
        mQuery = mQuery + "(select top 1 isnull(x.rate,0) as lastSLSrate from ictran x "
        mQuery = mQuery + "where isnull(x.iscancel,0)<=0 and x.vochtype='SLS' and x.itemcode=dt.itemcode "
        mQuery = mQuery + "and x.vochno=(select max(z.vochno) from ictran z where isnull(z.iscancel,0)<=0 and z.vochtype='SLS' and z.itemcode=dt.itemcode"
        mQuery = mQuery + ")"
        mQuery = mQuery + ") as lastSLSrate "
        mQuery = mQuery + "from ("

        ' Sales branch: quantity goes to both SLSqty and netSLS, and SRTqty is zero.
        mQuery = mQuery + "select a.itemcode,sum(isnull(a.qty,0)) as SLSqty,0 as SRTqty,sum(isnull(a.qty,0)) as netSLS "
        mQuery = mQuery + "from ictran a left join glmast b on b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery + "where isnull(a.iscancel,0)<=0 and a.vochtype='SLS' "
        ' Style 112 turns the voucher date into yyyymmdd text, so both bounds must be formatted
        ' the same eight-digit way. The range includes both end days.
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        If Len(Trim(itemcode.Text)) <> 0 Then mQuery = mQuery + "and a.itemcode='" + Replace(itemcode.Text, "'", "''") + "' "
        ' The account, project and unit filters test glmast columns, so while any of them is set,
        ' rows without a matching voucher header drop out despite the left join.
        If Len(Trim(acctcode.Text)) <> 0 Then mQuery = mQuery + "and b.corrcode='" + Replace(acctcode.Text, "'", "''") + "' "
        If Len(Trim(projdesc.Text)) <> 0 Then mQuery = mQuery + "and b.projcode=" & Val(projdesc.SelectedValue) & " "
        If Len(Trim(scntr)) > 0 Then mQuery = mQuery + "and isnull(b.sunitprefix,'') in(" & scntr & ") "
        mQuery = mQuery + "group by a.itemcode "
        mQuery = mQuery + "union all "
        ' Returns branch: quantity goes to SRTqty and its negative to netSLS, so an item sold 10
        ' and returned 3 ends up as SLSqty 10, SRTqty 3 and netSLS 7.
        mQuery = mQuery + "select a.itemcode,0,sum(isnull(a.qty,0)),sum(isnull(a.qty*-1,0)) "
        mQuery = mQuery + "from ictran a left join glmast b on b.vochtype=a.vochtype and b.vochno=a.vochno "
        mQuery = mQuery + "where isnull(a.iscancel,0)<=0 and a.vochtype='SRT' "
        mQuery = mQuery + "and convert(varchar(8),a.vochdate,112) between '" + Format(mdatefm, sdtqueryiso) + "' and '" + Format(mdateto, sdtqueryiso) + "' "
        ' Every filter is repeated here so that returns are limited in exactly the same way as the
        ' sales branch.
        If Len(Trim(itemcode.Text)) <> 0 Then mQuery = mQuery + "and a.itemcode='" + Replace(itemcode.Text, "'", "''") + "'  "
        If Len(Trim(acctcode.Text)) <> 0 Then mQuery = mQuery + "and b.corrcode='" + Replace(acctcode.Text, "'", "''") + "' "
        If Len(Trim(projdesc.Text)) <> 0 Then mQuery = mQuery + "and b.projcode=" & Val(projdesc.SelectedValue) & " "
        If Len(Trim(scntr)) > 0 Then mQuery = mQuery + "and isnull(b.sunitprefix,'') in(" & scntr & ") "
        mQuery = mQuery + "group by a.itemcode "
        mQuery = mQuery + ") dt "
        mQuery = mQuery + "left join icitems y on y.itemcode=dt.itemcode "
        mQuery = mQuery + "group by dt.itemcode,y.itemdesc "

        dtTable = getdataseq(dsnCompType, dsnCompStr, mQuery)

        DataGridView1.DataSource = dtTable.DefaultView
        DataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
        DataGridView1.ReadOnly = True
        ' Headers and widths are set by column position, so they depend on the column order of the
        ' table getdataseq returns.
        With DataGridView1
            .Columns(0).HeaderText = "S.No."
            .Columns(0).Width = 50
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(1).HeaderText = "ItemCode"
            .Columns(1).Width = 80
            .Columns(2).HeaderText = "ItemDescription"
            .Columns(2).Width = 200
            .Columns(3).HeaderText = "Sales_Qty"
            .Columns(3).Width = 90
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).HeaderText = "S-Returns"
            .Columns(4).Width = 90
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(5).HeaderText = "Net-Sales"
            .Columns(5).Width = 90
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(6).HeaderText = "Last SaleRate"
            .Columns(6).Width = 90
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
        Me.Cursor = Cursors.Default
        ' An empty result leaves the earlier state of the print button unchanged and only shows a
        ' message.
        If Not (DataGridView1.RowCount > 0) Then
            MsgBox("No record could be extracted, please check criteria!")
            Exit Sub
        End If
        If DataGridView1.RowCount > 0 Then
            cmdPrvw.Enabled = True
        Else
            cmdPrvw.Enabled = False
        End If

    End Sub
    Private Sub cmdPrvw_Click(sender As Object, e As EventArgs)
        RefrPrnt(1)

    End Sub
    ''' <summary>
    ''' Bound to cmdPrvw's Click. RefrPrnt treats destinations 1 and 2 the same, so either one opens
    ''' the HTML preview.
    ''' </summary>
    Private Sub cmdPrnt_Click(sender As Object, e As EventArgs) Handles cmdPrvw.Click
        RefrPrnt(2)
    End Sub
    ''' <summary>
    ''' Refuses to render an empty grid. Only destinations 1 and 2 do anything: they build the HTML
    ''' from the grid and show it in a modal ShowHTMLRpt browser.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        misErrors = VariantType.Empty
        If misErrors > 0 Then Exit Sub
        If DataGridView1.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If

        If destout = 1 Or destout = 2 Then
            Me.Cursor = Cursors.Default
            Dim tmphtmlstr As String = ConvertToHtmlFile()
            Me.Cursor = Cursors.Default
            Dim nfrm As New ShowHTMLRpt
            With nfrm
                .WebBrowser1.DocumentText = tmphtmlstr
                .ShowDialog()
            End With
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Returns the HTML as a string rather than writing a file. Company name, title and period head
    ''' a bordered table of the grid columns named in colnames.
    ''' </summary>
    Private Function ConvertToHtmlFile() As String
        'HTML FILE BEGIN
        Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
        Const SPACE As String = "&nbsp"
        sb.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        sb.Append("<head>")
        sb.Append("<title>")
        sb.Append("</title>")
        sb.Append("<style>")
        sb.Append("p.ex1 {")
        sb.Append("padding-bottom: 25px;")
        sb.Append("}")
        sb.Append("</style>")
        sb.Append("</head>")
        sb.Append("<body>")
        sb.Append("<br />")
        sb.Append("<center><h1>" + sCompName + "</center></h1>")
        sb.Append("<center><h3>Item wise Sales</center></h3>")
        sb.Append("<center><h3>For the Period : " + Format(datefm.Value, sDtFormatMMM) + " - " + Format(dateto.Value, sDtFormatMMM) + "</center></h3>")
        sb.Append("<br />")

        Dim i, j, nrows As Integer
        Dim colnames, ncolnames As String

        ' Matched with String.Contains against this comma list, so any column name that is a
        ' substring of it, not just a whole entry, is exported.
        colnames = "ROWID,ITEMCODE,ITEMDESC,SLSQTY,SRTQTY,NETSLS,LASTSLSRATE"

        ' Columns found in this list are right-aligned and printed as numbers; all other exported
        ' columns are HTML-encoded text.
        ncolnames = "ROWID,SLSQTY,SRTQTY,NETSLS,LASTSLSRATE"

        sb.Append("<p class='ex1'>")

        sb.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        sb.Append("style='border: solid 1px blue; font-size: x-small;'>")

        sb.Append("<tr align='center' valign='top'>")
        For j = 0 To DataGridView1.Columns.Count - 1
            If colnames.Contains(DataGridView1.Columns(j).Name.ToUpper) Then
                sb.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
                sb.Append(DataGridView1.Columns.Item(j).HeaderText)
                sb.Append("</td>")
            End If
        Next

        sb.Append("</tr>")

        nrows = DataGridView1.Rows.Count - 1

        For i = 0 To nrows

            sb.Append("<tr align='left' valign='top'>")

            For j = 0 To DataGridView1.Columns.Count - 1

                If colnames.Contains(DataGridView1.Columns(j).Name.ToUpper) Then


                    If ncolnames.Contains(DataGridView1.Columns(j).Name.ToUpper) Then

                        sb.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")

                        ' Null and blank cells both become a non-breaking space and jump to the
                        ' closing td tag, so every row keeps the same number of cells.
                        If IsDBNull(DataGridView1.Rows.Item(i).Cells(j).Value) Then
                            sb.Append(SPACE)
                            GoTo nextj
                        End If

                        If Not Len(Trim(DataGridView1.Rows.Item(i).Cells(j).Value)) > 0 Then
                            sb.Append(SPACE)
                            GoTo nextj
                        End If

                        If DataGridView1.Columns(j).Name.ToUpper = "ROWID" Then
                            ' The row number is padded to at least two digits (7 gives "07"). The
                            ' other numeric columns use "#,#00.00", so 1234.5 gives "1,234.50" and
                            ' 0.5 gives "00.50".
                            sb.Append(Format(Val(DataGridView1.Rows.Item(i).Cells(j).Value), "#00"))
                        Else
                            sb.Append(Format(Val(DataGridView1.Rows.Item(i).Cells(j).Value), "#,#00.00"))
                        End If

nextj:
                        sb.Append("</td>")
                    Else

                        sb.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")

                        If IsDBNull(DataGridView1.Rows.Item(i).Cells(j).Value) Then
                            sb.Append(SPACE)
                            GoTo nextj1
                        End If
                        If Not Len(Trim(DataGridView1.Rows.Item(i).Cells(j).Value)) > 0 Then
                            sb.Append(SPACE)
                            GoTo nextj1
                        End If

                        ' Text cells are HTML-encoded so that characters like < or & in item
                        ' descriptions do not break the table markup.
                        sb.Append(System.Net.WebUtility.HtmlEncode(DataGridView1.Rows.Item(i).Cells(j).Value))
nextj1:
                        sb.Append("</td>")

                    End If
                End If

            Next

            sb.Append("</tr>")
        Next

        sb.Append("</table>")
        sb.Append("</p>")
        sb.Append("</body>")
        sb.Append("</html>")

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Resets the cursor when the form is disposed, since the report code changes it while running.
    ''' </summary>
    Private Sub OESaleItmw_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ClearSelected removes only the highlight; the loop then checks every unit, so the next
    ''' report filters on all listed prefixes.
    ''' </summary>
    Private Sub sunitall_Click(sender As Object, e As EventArgs) Handles sunitall.Click
        Dim i As Integer
        sunitlist.ClearSelected()

        For i = 0 To sunitlist.Items.Count - 1
            sunitlist.SetItemCheckState(i, CheckState.Checked)
        Next

    End Sub

    ''' <summary>
    ''' Unchecking every unit empties the prefix list in Show Report, which turns the unit filter
    ''' off rather than excluding all units.
    ''' </summary>
    Private Sub sunitnone_Click(sender As Object, e As EventArgs) Handles sunitnone.Click
        Dim i As Integer
        sunitlist.ClearSelected()
        For i = 0 To sunitlist.Items.Count - 1
            sunitlist.SetItemCheckState(i, CheckState.Unchecked)
        Next
    End Sub
End Class
