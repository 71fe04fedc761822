Imports MODGlobalShare.DLLModule
Imports MODOESALEITMW

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Works the Item wise Sales form as the host opens it, against the SQL Server stand-in
''' (COMPANY_DSN), on rows inserted here.
''' </summary>
Public Class FormTests
    ''' <summary>
    ''' Runs once, before the first test touches the class, and fills the shared settings as the
    ''' host menu would; the globals and the started list are shared, so the tests must run one at a
    ''' time.
    ''' </summary>
    Shared Sub New()
        sCompName = "Test Co"
        sUserId = "TESTER"
        sAccess = "1111"
        sMenudesc = "Item wise Sales"
        dsnCompType = "ODBC"
        ' When COMPANY_DSN is unset, the connection string is Nothing and every Exec and form
        ' query fails.
        dsnCompStr = Environment.GetEnvironmentVariable("COMPANY_DSN")
        sStartupPath = IO.Path.Combine(IO.Path.GetTempPath(), "oesaleitmw-tests")
        IO.Directory.CreateDirectory(IO.Path.Combine(sStartupPath, "parameters"))
        sComponentPath = IO.Path.GetDirectoryName(GetType(OESaleItmw).Assembly.Location)
    End Sub

    ''' <summary>
    ''' A new instance is made for each test, so every test starts from the same rows and the same
    ''' saved dates.
    ''' </summary>
    Public Sub New()
        For Each table In {"ictran", "glmast", "icitems", "glsalesunits", "glprojects", "glaccounts"}
            Exec("delete from " & table)
        Next
        Exec("insert into icitems values (?,?),(?,?)", "ITM1", "Blue widget", "ITM2", "Red gadget")
        Exec("insert into glaccounts values (?,?),(?,?)", "CUST01", "Alpha Traders", "CUST02", "Beta Stores")
        Exec("insert into glprojects values (?,?),(?,?)", 1, "Main", 2, "Side")
        ' The third unit has 1 in its last column and is expected to be left out of the form's
        ' unit list, while the second, holding null there, is expected to be kept.
        Exec("insert into glsalesunits values (?,?,?,?),(?,?,?,?),(?,?,?,?)", 1, "NO", "North", 0, 2, "CA", "Central", DBNull.Value, 3, "AA", "Closed", 1)
        ' Headers map each voucher to a party, project and unit: SLS 1 and SRT 1 are CUST01,
        ' project 1, unit NO; SLS 2 is CUST02, project 2, unit CA.
        Exec("insert into glmast values (?,?,?,?,?),(?,?,?,?,?),(?,?,?,?,?)", "SLS", 1, "CUST01", 1, "NO", "SLS", 2, "CUST02", 2, "CA", "SRT", 1, "CUST01", 1, "NO")
        ' Voucher 3 is cancelled, voucher 4 lies before the range but is the last sale of ITM1,
        ' and voucher 5 has no glmast header.
        Sale("SLS", 1, "2026-12-01 10:00", "ITM1", 10, 5.5)
        Sale("SLS", 2, "2026-12-03 11:00", "ITM1", 4, 6.25)
        Sale("SLS", 2, "2026-12-03 11:00", "ITM2", 7, 3)
        Sale("SRT", 1, "2026-12-05 18:00", "ITM1", 3, 5.5)
        Sale("SLS", 3, "2026-12-04 09:00", "ITM2", 1, 99, 1)
        ' The expected last rates, 7 and 4, are the rates of each item's highest-numbered
        ' uncancelled SLS voucher (4 and 5), not the rate of the latest-dated sale in the period.
        Sale("SLS", 4, "2026-11-20 09:00", "ITM1", 100, 7)
        Sale("SLS", 5, "2026-12-02 09:00", "ITM2", 2, 4)
        ' These files hold the dates that the form is expected to load when it opens, here 1 to 5
        ' December.
        IO.File.WriteAllText(IO.Path.Combine(sStartupPath, "parameters", "datefm.txt"), "2026-12-01")
        IO.File.WriteAllText(IO.Path.Combine(sStartupPath, "parameters", "dateto.txt"), "2026-12-05")
    End Sub

    ''' <summary>
    ''' iscancel defaults to 0; only voucher 3 passes 1.
    ''' </summary>
    Private Shared Sub Sale(vochtype As String, vochno As Integer, vochdate As String, itemcode As String, qty As Decimal, rate As Decimal, Optional iscancel As Integer = 0)
        Exec("insert into ictran values (?,?,?,?,?,?,?)", vochtype, vochno, CDate(vochdate), itemcode, qty, rate, iscancel)
    End Sub

    ''' <summary>
    ''' Opens a fresh connection for each statement; values bind to the ? markers by position.
    ''' </summary>
    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Using con As New OdbcConnection(dsnCompStr), cmd As New OdbcCommand(sql, con)
            For Each v In values
                ' The names p0, p1 and so on only need to differ; ODBC binds by order.
                cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, v)
            Next
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Work started on the form's thread and not waited for; the form closes only after it has
    ' returned, since Mono's message loop never ends if the form closes inside a dialog's loop.
    Private Shared ReadOnly started As New List(Of IAsyncResult)

    ' Opens the form as the host does and runs its message loop here, while script plays the
    ' user from another thread; every window closes when the script ends.
    Private Shared Sub Drive(script As Action(Of OESaleItmw))
        ' The form is built on the test thread, which then runs its message loop below, so every
        ' access from the script must go through Invoke or BeginInvoke.
        Dim f As New OESaleItmw
        started.Clear()
        Dim failure As Exception = Nothing
        Dim shown As New ManualResetEvent(False)
        ' Waiting for Shown ensures the form's handle exists before the script calls Invoke on it.
        AddHandler f.Shown, Sub() shown.Set()
        Dim user As New Thread(Sub()
                                   Try
                                       shown.WaitOne()
                                       ' An assertion that fails here is stored rather than lost
                                       ' on this thread; the windows still close below.
                                       script(f)
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   ' Closing can be refused while a dialog is still winding down, so repeat it.
                                   While Not f.IsDisposed
                                       Try
                                           f.BeginInvoke(New Action(Sub()
                                                                        For Each d In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                                                                            ' Open forms are closed newest first; f itself is
                                                                            ' closed only once every queued piece of work has
                                                                            ' completed.
                                                                            If d IsNot f OrElse started.All(Function(w) w.IsCompleted) Then d.Close()
                                                                        Next
                                                                    End Sub))
                                       Catch ex As InvalidOperationException ' closed meanwhile
                                       End Try
                                       Thread.Sleep(300)
                                   End While
                               End Sub)
        user.Start()
        ' Blocks until f has closed.
        Application.Run(f)
        user.Join()
        ' The Join makes the stored failure visible here; wrapping it with ToString keeps the
        ' script's own stack trace in the message.
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ' Runs on the form's thread and waits for it.
    Private Shared Sub Run(f As Form, work As Action)
        f.Invoke(work)
    End Sub

    Private Shared Function Read(Of T)(f As Form, work As Func(Of T)) As T
        ' Invoke returns Object, so the result is cast back to T.
        Return CType(f.Invoke(work), T)
    End Function

    ' Starts work that opens a modal dialog and returns that dialog.
    Private Shared Function Dialog(f As Form, work As Action) As Form
        ' BeginInvoke is needed because the dialog's ShowDialog would block an Invoke until the
        ' dialog closed.
        started.Add(f.BeginInvoke(work))
        ' Polls every 100 ms, giving up after about ten seconds; the main form is not modal, so
        ' only a dialog matches.
        For i = 1 To 100
            Thread.Sleep(100)
            Dim d = Read(f, Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.Visible))
            If d IsNot Nothing Then Return d
        Next
        Throw New Exception("no dialog opened")
    End Function

    ' Waits until the window manager has made w the active window, so that keys reach it.
    Private Shared Sub WaitActive(w As Form)
        For i = 1 To 50
            ' If w never becomes active within about five seconds, the loop just returns and the
            ' test carries on.
            If Read(w, Function() Form.ActiveForm Is w) Then Return
            Thread.Sleep(100)
        Next
    End Sub

    ' Starts work on w's thread without waiting for it, then gives it time to run.
    Private Shared Sub Later(w As Form, work As Action)
        ' The fixed 500 ms pause is all that lets the work finish before the script reads results.
        started.Add(w.BeginInvoke(work))
        Thread.Sleep(500)
    End Sub

    ' Raises key k on c as the keyboard does; Mono's SendKeys garbles F2 and may crash in a dialog.
    Private Shared Sub Raise(c As Control, k As Keys)
        ' Calls the non-public OnKeyDown through reflection, which raises the control's KeyDown
        ' event just as a key press would.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ' The text of the message box d, which is then closed.
    Private Shared Function Message(f As Form, d As Form) As String
        ' Reads the dialog's non-public msgbox_text field; a dialog type without that field makes
        ' GetField return Nothing and the call fail.
        Dim text = Read(f, Function() d.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(d))
        Shut(f, d)
        Return CStr(text)
    End Function

    ' Closes the dialog d and waits until it has gone.
    Private Shared Sub Shut(f As Form, d As Form)
        ' Close runs on the form's thread, then the loop waits until the dialog has left the
        ' open-forms list.
        Run(f, AddressOf d.Close)
        While Read(f, Function() Application.OpenForms.Cast(Of Form)().Contains(d))
            Thread.Sleep(100)
        End While
    End Sub

    ' The grid's rows as "code;description;sales;returns;net;last rate", sorted by code.
    Private Shared Function Grid(f As OESaleItmw) As String()
        ' Cells 1 to 6 skip the serial column; decimals are formatted with "0.###", so 14.00 reads
        ' "14" and 6.25 stays "6.25".
        Return Read(f, Function() f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(
            Function(r) String.Join(";", Enumerable.Range(1, 6).Select(
                Function(c) If(TypeOf r.Cells(c).Value Is Decimal, CDec(r.Cells(c).Value).ToString("0.###"), r.Cells(c).Value.ToString())))).OrderBy(Function(x) x).ToArray())
    End Function

    <Fact>
    Public Sub OpenShowsTitleSavedDatesUnitsAndProjects()
        Drive(Sub(f) Run(f, Sub()
                                ' The expected title combines sMenudesc, sCompName and sUserId
                                ' from the shared constructor.
                                Assert.Equal("Item wise Sales @ Test Co (TESTER) Rel. 1.0.0.0", f.Text)
                                Assert.Equal(#12/1/2026#, f.datefm.Value.Date)
                                Assert.Equal(#12/5/2026#, f.dateto.Value.Date)
                                Assert.True(f.sunitlist.Enabled)
                                ' The units are expected in code order, CA before NO, which is why
                                ' index 1 in the filter test is NO.
                                Assert.Equal({"CA - Central", "NO - North"}, f.sunitlist.Items.Cast(Of String)())
                                Assert.Equal({"Main", "Side"}, f.projdesc.Items.Cast(Of DataRowView)().Select(Function(r) r("projdesc")))
                                Assert.Equal("", f.projdesc.Text)
                            End Sub))
    End Sub

    <Fact>
    Public Sub ShowSumsSalesAndReturnsPerItemAndSavesTheDates()
        Drive(Sub(f)
                  Run(f, Sub()
                             f.dateto.Value = #12/6/2026#
                             f.cmdShowReport.PerformClick()
                         End Sub)
                  ' ITM1 sums to 10 + 4 = 14 sales, 3 returns, net 11; ITM2 sums to 7 + 2 = 9, as
                  ' cancelled voucher 3 is left out and header-less voucher 5 still counts.
                  Assert.Equal({"ITM1;Blue widget;14;3;11;7", "ITM2;Red gadget;9;0;9;4"}, Grid(f))
                  ' The serial column is numbered 1 and 2 in row order.
                  Assert.Equal({1, 2}, Read(f, Function() f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells(0).Value)).ToArray()))
                  Assert.Equal("S.No.", Read(f, Function() f.DataGridView1.Columns(0).HeaderText))
              End Sub)
        ' Moving dateto to 6 December and showing the report is expected to save the new date in
        ' ISO form.
        Assert.Equal("2026-12-06", IO.File.ReadAllText(IO.Path.Combine(sStartupPath, "parameters", "dateto.txt")))
    End Sub

    <Fact>
    Public Sub EachFilterNarrowsTheReport()
        Drive(Sub(f)
                  Dim show = Function(setFilter As Action)
                                 Run(f, Sub()
                                            f.itemcode.Text = ""
                                            f.acctcode.Text = ""
                                            f.projdesc.SelectedIndex = -1
                                            f.projdesc.Text = ""
                                            f.sunitnone.PerformClick()
                                            setFilter()
                                            f.cmdShowReport.PerformClick()
                                        End Sub)
                                 Return Grid(f)
                             End Function
                  ' Each call clears every filter first, so only the one set here applies.
                  Assert.Equal({"ITM2;Red gadget;9;0;9;4"}, show(Sub() f.itemcode.Text = "ITM2"))
                  ' CUST01 owns SLS 1 and SRT 1, giving ITM1 10 - 3 = 7 and no ITM2 rows; the last
                  ' rate stays 7 because it ignores the filters.
                  Assert.Equal({"ITM1;Blue widget;10;3;7;7"}, show(Sub() f.acctcode.Text = "CUST01"))
                  ' Project 2 matches only SLS 2, giving ITM1 4 and ITM2 7; ITM2's voucher 5 has
                  ' no header, so a header filter drops it.
                  Assert.Equal({"ITM1;Blue widget;4;0;4;7", "ITM2;Red gadget;7;0;7;4"}, show(Sub() f.projdesc.SelectedValue = 2))
                  ' Checking NO selects the same vouchers as CUST01 does, so the result matches
                  ' the party filter.
                  Assert.Equal({"ITM1;Blue widget;10;3;7;7"}, show(Sub() f.sunitlist.SetItemChecked(1, True)))
              End Sub)
    End Sub

    <Fact>
    Public Sub EmptyRangeSaysNoRecordAndPreviewRefuses()
        Drive(Sub(f)
                  Run(f, Sub()
                             ' Every sale falls outside 1 October to 1 November; voucher 4 is
                             ' dated 20 November.
                             f.datefm.Value = #10/1/2026#
                             f.dateto.Value = #11/1/2026#
                         End Sub)
                  ' Each message box is opened through Dialog because it is modal, then read and
                  ' closed by Message.
                  Assert.Equal("No record could be extracted, please check criteria!", Message(f, Dialog(f, AddressOf f.cmdShowReport.PerformClick)))
                  ' Preview is expected to refuse while the grid is still empty from the failed
                  ' show.
                  Assert.Equal("Data not exist for selected criteria", Message(f, Dialog(f, AddressOf f.cmdPrvw.PerformClick)))
              End Sub)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheGridAsTheItemWiseSalesReport()
        ' Angle brackets and an ampersand in the description check that the preview escapes them.
        Exec("update icitems set itemdesc = ? where itemcode = ?", "Red <gadget> & co", "ITM2")
        Drive(Sub(f)
                  Run(f, AddressOf f.cmdShowReport.PerformClick)
                  Dim d = Dialog(f, AddressOf f.cmdPrvw.PerformClick)
                  Assert.IsType(Of ShowHTMLRpt)(d)
                  Shut(f, d)
                  ' Mono's WebBrowser keeps no text without an engine, so read what Preview handed it.
                  Dim html = Read(f, Function() CStr(GetType(OESaleItmw).GetMethod("ConvertToHtmlFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)))
                  ' Numbers are expected with two decimals and at least two integer digits, so 3
                  ' becomes 03.00 and the serial 1 becomes 01.
                  For Each part In {"<h1>Test Co<", "<h3>Item wise Sales<", "For the Period : 01-Dec-2026 - 05-Dec-2026<", ">S.No.<", ">ItemCode<", ">ItemDescription<",
                                    ">Sales_Qty<", ">S-Returns<", ">Net-Sales<", ">Last SaleRate<", ">01<", ">02<", ">Blue widget<", ">14.00<", ">03.00<", ">11.00<", ">07.00<", ">Red &lt;gadget&gt; &amp; co<", ">09.00<", ">04.00<"}
                      Assert.Contains(part, html)
                  Next
                  ' With two items, exactly three rows opening with "<tr " are expected, one more
                  ' than the item count.
                  Assert.Equal(3, html.Split({"<tr "}, StringSplitOptions.None).Length - 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub ItemLookUpFillsTheChosenCode()
        Drive(Sub(f)
                  Dim d = Dialog(f, AddressOf f.h_itemcode.PerformClick)
                  ' Setting the text runs the search box's filter; "gad" matches only the
                  ' description "Red gadget", case-insensitively.
                  Run(f, Sub() d.Controls.OfType(Of TextBox)().First().Text = "gad")
                  Assert.Equal({"ITM2"}, Read(f, Function() d.Controls.OfType(Of ListView)().First().Items.Cast(Of ListViewItem)().Select(Function(x) x.Text).ToArray()))
                  ' Enter is raised on the dialog itself, whose KeyDown handler picks the selected
                  ' row and closes the box.
                  Later(f, Sub() Raise(d, Keys.Enter))
                  Assert.Equal("ITM2", Read(f, Function() f.itemcode.Text))
              End Sub)
    End Sub

    <Fact>
    Public Sub PartyLookUpOnF2FillsTheChosenCodeAndEscKeepsTheField()
        Drive(Sub(f)
                  Dim d = Dialog(f, Sub() Raise(f.acctcode, Keys.F2))
                  Run(f, Sub() d.Controls.OfType(Of TextBox)().First().Text = "Beta")
                  Later(f, Sub() Raise(d, Keys.Enter))
                  Assert.Equal("CUST02", Read(f, Function() f.acctcode.Text))
                  d = Dialog(f, Sub() Raise(f.acctcode, Keys.F2))
                  ' Esc closes the box without a choice, so the search returns the text it started
                  ' with and the field keeps CUST02.
                  Later(f, Sub() Raise(d, Keys.Escape))
                  Assert.Equal("CUST02", Read(f, Function() f.acctcode.Text))
              End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllAndNoneCheckEveryUnit()
        Drive(Sub(f) Run(f, Sub()
                                f.sunitall.PerformClick()
                                Assert.Equal(2, f.sunitlist.CheckedItems.Count)
                                f.sunitnone.PerformClick()
                                Assert.Equal(0, f.sunitlist.CheckedItems.Count)
                            End Sub))
    End Sub

    <Fact>
    Public Sub CloseClosesTheForm()
        Dim closed As Boolean = False
        Drive(Sub(f)
                  AddHandler f.FormClosed, Sub() closed = True
                  ' PerformClick runs inside Invoke, so the form has closed and the flag is set
                  ' before Run returns.
                  Run(f, AddressOf f.cmdExt.PerformClick)
                  Assert.True(closed)
              End Sub)
    End Sub

    <Fact>
    Public Sub EnterMovesToTheNextField()
        Drive(Sub(f)
                  Run(f, Sub() f.itemcode.Focus())
                  WaitActive(f)
                  ' A real key press is sent here, so the window must be active first, which is
                  ' why WaitActive runs before it.
                  Later(f, Sub() SendKeys.Send("{ENTER}"))
                  Assert.Equal("datefm", Read(f, Function() f.ActiveControl.Name))
              End Sub)
    End Sub

    <Fact>
    Public Sub ResizingRecentresTheForm()
        Drive(Sub(f) Run(f, Sub()
                                f.Size = New Size(700, 400)
                                Dim area = Screen.FromControl(f).WorkingArea
                                ' Integer division of odd sizes can leave the centres one pixel
                                ' apart, hence the range of -1 to 1.
                                Assert.InRange(f.Left + f.Width \ 2 - (area.Left + area.Width \ 2), -1, 1)
                                Assert.InRange(f.Top + f.Height \ 2 - (area.Top + area.Height \ 2), -1, 1)
                            End Sub))
    End Sub
End Class
