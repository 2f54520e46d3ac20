' Sets up the migration form and connects it to the source MySQL server, which is read through an
' ODBC connection string built from the form's text boxes and the shared WSREC record. On load,
' BaseTextSetting fills the boxes from SuClient.ini, and only then does MysqlConnect open Con,
' because DBConnection reads those boxes. A successful connect reads the setup rows, fills the
' business combo and picks a start date. The Search and Convert buttons share one handler, which
' turns the checked boxes into numeric codes that listLoad maps to source databases.
Imports MySql.Data.MySqlClient
Partial Public Class FrmMysqlToMariaDB
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Sorting is turned off on every column, so grid rows keep the order in which they were
        ' loaded.
        For Each col As DataGridViewColumn In dgv.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.RowHeadersWidth = 60
        ' The loop starts at 1, so column 0 stays editable and every other column is read-only.
        For i As Integer = 1 To dgv.Columns.Count - 1
            dgv.Columns(i).ReadOnly = True
        Next
        txtPath.Text = Application.StartupPath & "\temp_MysqlToMariaDB"
        lblProg.Text = Nothing
    End Sub

    Private Sub FrmMysqlToMariaDB_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call BaseTextSetting()
        Call MysqlConnect()
    End Sub

    Private Sub btnMysqlConnect_Click(sender As Object, e As EventArgs) Handles btnMysqlConnect.Click
        Call MysqlConnect()
    End Sub
    Private Function DBConnection() As Boolean
        ' An open connection is closed first so that the new connection string below can be
        ' applied.
        If Con.State = ConnectionState.Open Then Con.Close()

        ' The typed port and server are written back into WSREC, so later code sees what the user
        ' entered rather than the ini values; an empty port returns False without trying to
        ' connect.
        WSREC.Setup248 = Trim(txtSPort.Text)
        WSREC.UserDir = Trim(txtSServer.Text)
        If WSREC.Setup248 = "" Then Return False
        Dim inCon As String
        inCon = " PROVIDER=MSDASQL;"
        inCon += "DRIVER={MySQL ODBC 3.51 Driver};"
        inCon += "SERVER=" & WSREC.UserDir & ";"
        inCon += "PORT=" & WSREC.Setup248 & ";"
        inCon += "UID=" & Trim(txtSUID.Text) & ";"
        inCon += "PWD=" & Trim(txtSpwd.Text) & ";"
        inCon += "OPTION=16427"
        Con.ConnectionString = inCon
        ' Any exception from Open is swallowed and reported only as False, and MysqlConnect turns
        ' that into the failure message.
        Try
            Con.Open()
            Return True
        Catch
            Return False
        End Try
    End Function
    Friend Sub BaseTextSetting() '초기값설정
        Dim ClFName As String
        ClFName = Application.StartupPath() & "\SuClient.ini"
        ' WSREC is created fresh here, so any values read earlier are dropped; each blank ini
        ' entry gets the default shown on the next line.
        WSREC = New SuRec
        WSREC.UserDir = SuClientReadToString("02", ClFName)
        If Trim(WSREC.UserDir) = "" Then WSREC.UserDir = "LOCALHOST"
        WSREC.DBDir = SuClientReadToString("04", ClFName)
        If Trim(WSREC.DBDir) = "" Then WSREC.DBDir = "cs2002"
        WSREC.DBEtc = SuClientReadToString("05", ClFName)
        If Trim(WSREC.DBEtc) = "" Then WSREC.DBEtc = "3"
        WSREC.Setup248 = SuClientReadToString("106", ClFName)
        If Trim(WSREC.Setup248) = "" Then WSREC.Setup248 = "3306"

        txtSServer.Text = WSREC.UserDir
        txtSUID.Text = "csuser"
        txtSpwd.Text = "YOUR_PASSWORD"
        txtSPort.Text = WSREC.Setup248

        txtRServer.Text = WSREC.UserDir
        txtRUID.Text = "root"
        txtRPwd.Text = "YOUR_PASSWORD"
        txtRPort.Text = "3106"
    End Sub
    Friend Sub MysqlConnect()
        ' Nothing below runs when the connection fails, so the combo and dates keep whatever they
        ' held before.
        If DBConnection() = False Then
            Call Msg("Mysql ODBC 3.51 연결 실패", vbOKOnly, vbOK, "")
            Exit Sub
        End If
        Dim inSql As String = ""
        Dim myTable As DataTable = Nothing
        Dim myRows() As DataRow = Nothing
        inSql = "SELECT su_no, su_value FROM cs2002.setup"
        inSql += " WHERE su_kwamok = '00'"
        ' Only rows with su_kwamok '00' are loaded; an empty result means the server setup is
        ' missing and the method stops.
        myTable = DB_SELECT(Con, inSql, "cs2002")
        If myTable.Rows.Count = 0 Then
            MsgBox("환경설정(서버)을 확인하세요.", vbOKOnly + vbInformation, "샘 플 회 사 (주)")
            myTable = Nothing
            Exit Sub
        End If
        ' Each su_no key is looked up separately and only the first match is used; a missing key
        ' leaves the matching WSREC field unchanged.
        myRows = myTable.Select("su_no = '021'")
        If myRows.Length > 0 Then WSREC.GdiskDir = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '022'")
        If myRows.Length > 0 Then WSREC.DiskDir = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '023'")
        If myRows.Length > 0 Then WSREC.MisDir = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '027'")
        If myRows.Length > 0 Then WSREC.JinryoDir = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '025'")
        If myRows.Length > 0 Then WSREC.Setup38 = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '026'")
        If myRows.Length > 0 Then WSREC.Setup39 = myRows(0).Item(1)

        myRows = myTable.Select("su_no = '171'")
        If myRows.Length > 0 Then WSREC.Setup237 = myRows(0).Item(1)

        ' The combo and the start date are filled only after the setup values have been read.
        Call saupComboSet()
        Call firstDateSeek()

    End Sub
    Private Sub saupComboSet()
        Dim myTable As DataTable
        Dim dbQuery As String

        With cmbSaup.Items
            .Clear()
            ' Entry 0 is always the all-businesses item, whose first two characters "00" are what
            ' the click handler reads.
            .Add("00 전체사업자")
        End With
        dbQuery = " SELECT DISTINCT doctor_saup FROM doctor "
        dbQuery += " ORDER BY doctor_saup ASC "
        myTable = DB_SELECT(Con, dbQuery, WSREC.DBDir)
        ' With no doctor rows the method exits before SelectedIndex is set, so the combo text
        ' stays empty, and the handler's Val check turns that into "00".
        If myTable.Rows.Count = 0 Then Exit Sub
        For Each tRow As DataRow In myTable.Rows
            ' Concatenating with "" turns a DBNull value into an empty string before Trim.
            cmbSaup.Items.Add(Trim(tRow("doctor_saup") & "") & " 사업자")
        Next
        myTable = Nothing
        cmbSaup.SelectedIndex = 0
    End Sub
    Private Sub firstDateSeek()
        Dim myTable As DataTable = Nothing
        Dim dbQuery As String
        Dim inDate As String = ""
        dbQuery = " SELECT DISTINCT wj_fymd FROM wj "
        dbQuery += " WHERE wj_fymd <> '' "
        dbQuery += " AND LENGTH(wj_fymd) = 8 "
        dbQuery += " ORDER BY wj_fymd ASC "
        Try
            myTable = DB_SELECT(Con, dbQuery, WSREC.DBDir)
            If myTable.Rows.Count > 0 Then
                For Each tRow As DataRow In myTable.Rows
                    inDate = Trim(tRow("wj_fymd") & "")
                    ' Format over Val inserts dashes into the eight digits, e.g. "20230115"
                    ' becomes "2023-01-15", which IsDate can then check.
                    If IsDate(Format(Val(inDate), "0000-00-00")) Then
                        ' Years up to 1753 are skipped, because a DateTimePicker cannot show dates
                        ' before 1753-01-01.
                        If Val(Strings.Left(inDate, 4)) > 1753 Then
                            inDate = Format(Val(inDate), "0000-00-00")
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch
            ' If the query fails, the start date falls back to today.
            inDate = Format(DateTime.Now, "yyyy-MM-dd")
        End Try
        myTable = Nothing
        ' When no usable date was found, inDate is not a valid date string and the start picker is
        ' set to today.
        If IsDate(inDate) Then
            dtpSymd.Value = inDate
        Else
            dtpSymd.Value = DateTime.Now
        End If
        dtpEymd.Value = DateTime.Now
    End Sub

    Private Sub buttonEnabled(ByVal inEnabled As Boolean)
        btnSearch.Enabled = inEnabled
        btnConv.Enabled = inEnabled
    End Sub
    ''' <summary>
    ''' The server and ID must not be empty; a port that is not numeric falls back to 3106, while an
    ''' empty password is passed on unchanged.
    ''' </summary>
    Friend Function mariaDbConnect(ByVal myCon As MySqlConnection) As Boolean
        Dim serverIp As String
        Dim mUID As String
        Dim mPasswd As String
        Dim mPort As String

        serverIp = Trim(txtRServer.Text)
        If serverIp = "" Then
            Msg("MariaDB 서버아이피를 입력하세요.!!", vbOKOnly, vbOK, "")
            Return False
        End If

        mUID = Trim(txtRUID.Text)
        If mUID = "" Then
            Msg("MariaDB 서버아이디를 입력하세요.!!", vbOKOnly, vbOK, "")
            Return False
        End If

        mPasswd = Trim(txtRPwd.Text)
        mPort = Trim(txtRPort.Text)

        If IsNumeric(mPort) = False Then mPort = 3106
        Return mariaDbLoad(myCon, serverIp, mPort, mUID, mPasswd)

    End Function
    ''' <summary>
    ''' Both buttons use this handler and are told apart by sender.Name further down.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnConv.Click, btnSearch.Click
        Dim ssaup As String
        Dim symd As String
        Dim eymd As String
        Dim ccterm As Integer
        ssaup = ""
        symd = ""
        eymd = ""
        ' ConvStop is reset before each run, so that a stop raised during dataBaseConv can be
        ' detected afterwards.
        ccterm = IIf(chkTerm.Checked = True, 1, 0)
        ConvStop = False

        ' The business code is the first two characters of the combo text, e.g. "05 사업자" gives
        ' "05"; text that is not numeric gives 0 and becomes "00".
        ssaup = Mid(cmbSaup.Text, 1, 2)
        If Val(ssaup) = 0 Then ssaup = "00"

        symd = Format(dtpSymd.Value, "yyyyMMdd")
        eymd = Format(dtpEymd.Value, "yyyyMMdd")
        ' Because both dates are fixed-width yyyyMMdd strings, comparing them as text matches date
        ' order, e.g. "20240105" > "20231231".
        If Trim(symd) > Trim(eymd) Then
            Call Msg("시작일자가 종료일자보다 큽니다.!!", vbOKOnly, vbOK, "")
        Else
            ' tempTableCreate runs before the checkbox check, so it also runs when nothing is
            ' selected.
            tempTableCreate()
            buttonEnabled(False)

            Dim loadList = New List(Of Integer)

            ' The codes are added in checkbox order, and listLoad is later called in that same
            ' order.
            If chkKicho0.Checked Then loadList.Add(0)
            If chkKicho1.Checked Then loadList.Add(1)
            If chkKicho2.Checked Then loadList.Add(2)
            If chkKicho3.Checked Then loadList.Add(3)
            If chkJinryo.Checked Then loadList.Add(10)
            If chkChung.Checked Then loadList.Add(20)
            If chkEMR0.Checked Then loadList.Add(30)
            If chkEMR1.Checked Then loadList.Add(31)
            If chkGum.Checked Then loadList.Add(40)
            If chkERP.Checked Then loadList.Add(50)

            If loadList.Count = 0 Then
                Call Msg("조회 할 데이터를 체크해주세요.", vbOKOnly, vbOK, "")
            Else
                Select Case sender.Name
                    Case btnSearch.Name
                        ' The grid is cleared before loading, so each search replaces the previous
                        ' list instead of adding to it.
                        dgv.RowCount = 0

                        For Each i As Integer In loadList
                            Call listLoad(i, ssaup, symd, eymd)
                        Next

                    Case btnConv.Name
                        txtLog.Text = ""
                        ' Conversion needs a prior search, because an empty grid blocks it.
                        If dgv.Rows.Count = 0 Then
                            Call Msg("조회후 변환 할 수 있습니다.!!", vbOKOnly, vbOK, "")
                        Else
                            Dim startTime As String
                            ' The start time is formatted without colons or spaces, e.g.
                            ' "2024-01-05_093012".
                            startTime = Format(DateTime.Now, "yyyy-MM-dd_HHmmss")
                            Call dataBaseConv(ssaup, symd, eymd, ccterm, startTime, chkTblDelete.Checked)

                            ' The completion message is skipped when dataBaseConv has set
                            ' ConvStop.
                            If ConvStop = False Then
                                Call Msg("모든 작업이 완료되었습니다.!!", vbOKOnly, vbOK, "")
                            End If
                        End If
                End Select
            End If
        End If
        ' The buttons are re-enabled on every path, including the date and checkbox errors.
        buttonEnabled(True)
    End Sub

    Private Sub listLoad(ByVal convIndex As Integer, ByVal sSaup As String, ByVal Symd As String, ByVal Eymd As String)
        Select Case convIndex
            ' Codes 0 to 2 list cs2002 without a date range; code 3 passes the chosen start and
            ' end dates.
            Case 0, 1, 2
                Call listToSpread("cs2002", convIndex, "", "", "")
            Case 3
                Call listToSpread("cs2002", convIndex, Symd, Eymd, "")
            ' Codes 10 and 20 are loaded month by month, using the business code and the date
            ' range.
            Case 10, 20
                monthListLoad(convIndex, sSaup, Symd, Eymd)
            Case 30, 31
                ' The emr, exam and stat lists are loaded only when that database exists on Con;
                ' when it does not, the code is skipped silently.
                If dataBaseExist(Con, "emr") Then Call listToSpread("emr", convIndex, "", "", "")
            Case 40
                If dataBaseExist(Con, "exam") Then Call listToSpread("exam", convIndex, "", "", "")
            Case 50
                If dataBaseExist(Con, "stat") Then Call listToSpread("stat", convIndex, "", "", "")
        End Select
    End Sub

End Class
