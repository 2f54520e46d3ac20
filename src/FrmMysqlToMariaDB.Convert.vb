' Copies tables from a MySQL source reached over the ODBC connection into MariaDB reached over a
' MySqlConnection, driven by the checked rows of the grid dgv. dataBaseConv opens the MariaDB
' connection and hands it to mariaDbFromMysqlConv, which for each row creates the database, makes
' sure the table exists, records it in test.tablelist and compares row counts.
' tableConvMariaFromFile does the copy by exporting rows to a tab-separated file with SELECT INTO
' OUTFILE and loading it with LOAD DATA INFILE. Failures go through MakeLog to a text file and
' txtLog. monthListLoad picks data folders per doctor_saup value for listToSpread.
Imports talneRio.modMysqlToMariaDB
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Data.Odbc
Imports talneRio.modCommon

Partial Public Class FrmMysqlToMariaDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when at least one doctor row for the given saup has a doctor_kwamok that
    ''' compares, as text, at or above '80'.
    ''' </summary>
    Private Function hanbangSeek(Saup As String) As Boolean
        ''' <remarks>  한방 데이터 베이스 체크 </remarks>
        Dim SQL As String
        Dim Dt As DataTable

        SQL = " SELECT DISTINCT doctor_saup FROM doctor "
        SQL = SQL & " WHERE doctor_saup = '" & Saup & "' "
        SQL = SQL & " AND doctor_kwamok >= '80' "  ''' <== 한방과목의 코드번호는 80번대 ~
        Dt = DB_SELECT(Con, SQL, WSREC.DBDir)
        If Dt.Rows.Count = 0 Then
            hanbangSeek = False
        Else
            hanbangSeek = True
        End If
    End Function

    Private Sub monthListLoad(convIndex As Integer, sSaup As String, Symd As String, Eymd As String)
        Dim Sql As String
        Dim Dt As DataTable
        Dim dbNames As String
        Dim hanbangCk As Boolean
        Dim tblDir As String

        ' With sSaup "00" every distinct saup is listed in ascending order; any other value
        ' narrows the list to that one saup.
        Sql = " SELECT DISTINCT doctor_saup FROM doctor "
        If Trim(sSaup) <> "00" Then
            Sql = Sql & " WHERE doctor_saup = '" & sSaup & "' "
        End If
        Sql = Sql & " ORDER BY doctor_saup "
        Dt = DB_SELECT(Con, Sql, WSREC.DBDir)
        If Dt.Rows.Count > 0 Then
            For Each dr As DataRow In Dt.Rows
                dbNames = Trim(dr("doctor_saup") & "")

                ''' <== 한방탕부에 대한 Data변환 관련 ADNS 작업
                hanbangCk = hanbangSeek(dbNames)

                ''' <== Data 변환 폴더 
                Select Case convIndex
                    Case 10
                        If hanbangCk = True Then tblDir = WSREC.MisDir & dbNames Else tblDir = WSREC.JinryoDir & dbNames
                        listToSpread(tblDir, convIndex, Symd, Eymd, dbNames)
                    Case 20
                        If hanbangCk = True Then
                            tblDir = WSREC.Setup38 & dbNames
                            listToSpread(tblDir, convIndex, Symd, Eymd, dbNames)
                            tblDir = WSREC.Setup39 & dbNames
                            listToSpread(tblDir, convIndex, Symd, Eymd, dbNames)
                        Else
                            tblDir = WSREC.GdiskDir & dbNames
                            listToSpread(tblDir, convIndex, Symd, Eymd, dbNames)
                            tblDir = WSREC.DiskDir & dbNames
                            listToSpread(tblDir, convIndex, Symd, Eymd, dbNames)
                        End If
                End Select
            Next
        End If
        Dt = Nothing
    End Sub

    ''' <summary>
    ''' Adds a row to tempTable in its column order: database, table, status '0', convIndex and an
    ''' empty folder. REPLACE overwrites a row that shares a unique key instead of failing.
    ''' </summary>
    Private Sub tempTableInsert(tempTable As String, dbName As String, tableName As String, convIndex As Integer)
        Dim Sql As String
        Dim tblDir As String = ""

        Sql = " REPLACE INTO " & tempTable & " "
        Sql = Sql & " VALUES ( "
        Sql = Sql & " '" & dbName & "', '" & tableName & "', '0', " & convIndex & ", '" & tblDir & "' ) "
        DB_EXECUTE(Con, Sql, "test")
    End Sub

    ''' <summary>
    ''' Reads tl_status for the database and table pair from the "test" database, passing it back
    ''' through tlStatus, which is "0" when no row matches.
    ''' </summary>
    Private Function tlExist(tempTable As String, dbName As String, tableName As String, Optional ByRef tlStatus As String = "0") As Boolean
        Dim Sql As String
        Dim Dt As DataTable

        Sql = " SELECT tl_status FROM " & tempTable & " "
        Sql = Sql & " WHERE tl_dbname = '" & dbName & "' "
        Sql = Sql & " AND tl_tablename = '" & tableName & "' "
        Dt = DB_SELECT(Con, Sql, "test")
        If Dt.Rows.Count = 0 Then
            tlStatus = "0"
            tlExist = False
        Else
            tlStatus = Trim(Dt.Rows(0)("tl_status") & "")
            tlExist = True
        End If
        Dt = Nothing
    End Function


#Region "MySQL=>MariaDATA 변환부"
    ''' <remarks>
    ''' 변환시작... (datbaseConv =>mariaDbFromMysqlConv => 
    ''' </remarks>
    Private Function dataBaseConv(sSaup As String, Symd As String, Eymd As String, termIndex As String, ConvTime As String, tblDelete As Boolean) As Boolean
        ''' remarks : dataBase_conv 에서 group되어진것 수정...
        Dim myDbConn As New MySqlConnection

        If mariaDbConnect(myDbConn) = False Then
            Msg("MariaDB에 연결할 수 없습니다.!!", MessageBoxButtons.OK, 1, "")
            dataBaseConv = False
            Exit Function
        End If
        Try
            Call mariaDbFromMysqlConv(Con, myDbConn, termIndex, Symd, Eymd, ConvTime, tblDelete)
            dataBaseConv = True
        Finally
            If myDbConn.State = ConnectionState.Open Then myDbConn.Close()
        End Try
        myDbConn = Nothing
    End Function

    ''' <summary>
    ''' Walks every grid row from top to bottom. A row is skipped when column 0 is unchecked, its
    ''' database or table name is blank, or it is the SETUP table while chkNotSetup is checked.
    ''' Column 5 supplies convIndex, with 0 when it is not numeric.
    ''' </summary>
    Private Sub mariaDbFromMysqlConv(tCon As OdbcConnection, ByRef myCon As MySqlConnection, Optional termIndex As String = "0", Optional Symd As String = "", Optional Eymd As String = "", Optional ConvTime As String = "", Optional tblDelete As Boolean = False)
        ''' <summary>Mariadb data insert </summary>
        Dim i As Integer
        Dim dbName As String
        Dim tableName As String
        Dim convIndex As Integer
        Dim lastRow As Integer
        Dim MysqlTblCount As Integer
        Dim MariaTblCount As Integer
        Dim dbCrePrev As String
        Dim ConvErr As Boolean

        dbCrePrev = ""
        With dgv
            lastRow = .RowCount - 1
            For i = 0 To lastRow
                ' ConvErr is reset only when a new row starts; jumping back to Re_Start keeps it
                ' True, so each table is retried at most once.
                ConvErr = False
Re_Start:
                If .Rows(i).Cells(0).Value = False Then GoTo NextDBConv
                dbName = Trim(.Rows(i).Cells(1).Value)
                If dbName = "" Then GoTo NextDBConv
                tableName = Trim(.Rows(i).Cells(2).Value)
                If (tableName = "") Or (chkNotSetup.Checked = True And UCase(tableName) = "SETUP") Then
                    GoTo NextDBConv
                End If
                convIndex = 0
                If IsNumeric(.Rows(i).Cells(5).Value) Then convIndex = .Rows(i).Cells(5).Value
                ' CREATE DATABASE runs only when the name differs from the previous handled row.
                ' Rows for one database that are not next to each other repeat it, which IF NOT
                ' EXISTS makes harmless.
                If dbCrePrev <> dbName Then
                    ''' <summary>
                    ''' DB생성하기
                    ''' </summary>
                    Dim CreSql As String
                    Dim myCommand As New MySqlCommand

                    CreSql = " CREATE DATABASE IF NOT EXISTS " & dbName
                    With myCommand
                        .Connection = myCon
                        .CommandText = CreSql
                        .ExecuteNonQuery()
                    End With
                    dbCrePrev = dbName
                End If
                Lbl.Text = " MySql => MariaDB ( " & dbName & "    " & i & " / " & lastRow & " ) "
                .Rows(i).DefaultCellStyle.BackColor = Color.Cyan
                ' Scrolls the grid so that the active row stays five rows below the top.
                If i >= 5 Then dgv.FirstDisplayedScrollingRowIndex = i - 5
                Application.DoEvents()

                ReturnDataDir(dbName, tableName)
                If mariaTableExist(myCon, dbName, tableName) = False Then
                    MariaTableCreate(tCon, myCon, dbName, tableName)
                End If

                ''' <remakrs>
                ''' Count하기(objquery)
                ''' </remakrs>
                If tlExist("test.tablelist", dbName, tableName) = False Then tempTableInsert("test.tablelist", dbName, tableName, convIndex)
                ' A source table with no rows is marked with status "1" and skipped, so an empty
                ' table is neither copied nor count-checked.
                MysqlTblCount = MysqlTableCount(tCon, dbName, tableName)
                If MysqlTblCount = 0 Then
                    tempTableUpdate("test.tablelist", dbName, tableName, "1") ' 데이터없음 
                    GoTo NextDBConv
                End If

                Try
                    ' ConvErr is passed as the RedataSet argument. On a retry the callee therefore
                    ' truncates the target and drops the date filter, reloading the whole table.
                    Call tableConvMariaFromFile(tCon, myCon, dbName, tableName, convIndex, termIndex, Symd, Eymd, ConvErr, tblDelete, MysqlTblCount)
                    ''' <=== Table변환
                Catch Ex As Exception
                    Call MakeLog(Trim(txtPath.Text), "데이터 변환 오류 - Database: " & LSet(dbName, 20) & "Table: " & LSet(tableName, 20) & vbCrLf & "-----" & vbCrLf & Ex.ToString & "-----", ConvTime)
                    ' With chkErr checked, a first failure is retried from Re_Start. A failure
                    ' during the retry goes straight to the next table without the retry-result
                    ' log below.
                    If chkErr.Checked And ConvErr = False Then
                        ConvErr = True : GoTo Re_Start
                    End If
                    GoTo NextDBConv : ''' <== 변환 오류 : 다음 테이블로..
                End Try
                ' The counts are compared after loading. A mismatch on the first pass triggers one
                ' retry when chkErr is checked; a mismatch on the retry falls through and is
                ' logged with an X.
                MariaTblCount = MariaTableCount(myCon, dbName, tableName)
                If (MysqlTblCount = MariaTblCount) = False Then
                    If chkErr.Checked And ConvErr = False Then
                        Call MakeLog(Trim(txtPath.Text), "데이터 변환 카운트 오류 - Database: " & LSet(dbName, 20) & "Table: " & LSet(tableName, 20) & "   MySql_Count: " & LSet(MysqlTblCount, 20) & "   Maria_Count: " & LSet(MariaTblCount, 20), ConvTime)
                        ConvErr = True : GoTo Re_Start
                    End If
                End If

                If ConvErr = True Then
                    If MysqlTblCount = MariaTblCount Then
                        Call MakeLog(Trim(txtPath.Text), "  ☞  " & "O 데이터 재변환 성공 - Database: " & LSet(dbName, 20) & "Table: " & LSet(tableName, 20) & "   MySql_Count: " & LSet(MysqlTblCount, 20) & "   Maria_Count: " & LSet(MariaTblCount, 20), ConvTime)
                    Else
                        Call MakeLog(Trim(txtPath.Text), "  ☞  " & "X 데이터 재변환 카운트 오류 - Database: " & LSet(dbName, 20) & "Table: " & LSet(tableName, 20) & "   MySql_Count: " & LSet(MysqlTblCount, 20) & "   Maria_Count: " & LSet(MariaTblCount, 20), ConvTime)
                    End If
                End If

' The row is unchecked whether it succeeded or not, so after a pause through ConvStop a new run
' continues with the rows that are still checked.
NextDBConv:
                .Rows(i).DefaultCellStyle.BackColor = Color.White
                .Rows(i).Cells(0).Value = False

                ' Percentage of rows passed, truncated; for example i = 3 and lastRow = 12 gives
                ' Int(0.25 * 100) = 25. A single-row grid (lastRow 0) shows 100 to avoid dividing
                ' by zero.
                If lastRow > 0 Then Bar.Value = Int(i / lastRow * 100) Else Bar.Value = 100
                Bar.Text = Bar.Value & " %"
                If ConvStop Then
                    lblInfo.Text = "일시정지"
                    Exit For
                End If
            Next
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Appends ErrText to "변환오류리스트" + ConvTime + ".txt" inside the LogFile folder, creating the
    ''' folder first, and echoes the text to txtLog. One ConvTime value groups a whole run into one
    ''' file.
    ''' </summary>
    Private Sub MakeLog(LogFile As String, ErrText As String, ConvTime As String)
        Dim DirInfo As New DirectoryInfo(LogFile)
        Dim DestFile As String

        If Not DirInfo.Exists Then
            DirInfo.Create()
        End If
        DestFile = DirInfo.FullName & "\변환오류리스트" & ConvTime & ".txt"
        Dim wFile As New StreamWriter(DestFile, True)
        wFile.WriteLine(ErrText)
        wFile.Close()

        txtLog.Text &= ErrText & vbCrLf
    End Sub

    ''' <summary>
    ''' COUNT returns one row, and its value is converted to Integer by the assignment. The zero-row
    ''' branch only matters when My_SELECT returns an empty table.
    ''' </summary>
    Private Function MariaTableCount(myCon As MySqlConnection, DbName As String, TblName As String) As Integer
        Dim Sql As String
        Dim Dt As DataTable

        Sql = " SELECT COUNT(1) FROM " & TblName
        Dt = My_SELECT(myCon, Sql, DbName)
        If Dt.Rows.Count = 0 Then
            MariaTableCount = 0
        Else
            MariaTableCount = Dt.Rows(0)(0)
        End If
    End Function

    ''' <summary>
    ''' Source-side twin of MariaTableCount, run through DB_SELECT on the ODBC connection, so that
    ''' the two counts can be compared.
    ''' </summary>
    Private Function MysqlTableCount(tCon As OdbcConnection, DbName As String, TblName As String) As Integer
        Dim Sql As String
        Dim Dt As DataTable

        Sql = " SELECT COUNT(1) FROM " & TblName
        Dt = DB_SELECT(tCon, Sql, DbName)
        If Dt.Rows.Count = 0 Then
            MysqlTableCount = 0
        Else
            MysqlTableCount = Dt.Rows(0)(0)
        End If
    End Function


#Region "Maria DB에서 csv파일 Load"
    ''' <remarks>
    ''' MariaDB에서 변환할 파일위치를 확인하여 LOAD할 WHERE SQL문을 작성하고 루프로 처리....
    ''' </remarks>
    Private Function tempFileNameSeek(tblName As String, ByRef directoryPath As String) As String
        Dim tmpName As String
        Dim directoryInfo As DirectoryInfo

        tmpName = tblName
        If Exists(tmpName) = True Then tmpName = "table" & Format(Now, "yyyyMMddHHmmss") & System.DateTime.Now.Millisecond

        '-- directory 위치 확인
        directoryInfo = New DirectoryInfo(Trim(txtPath.Text))
        If directoryInfo.Exists = False Then
            directoryInfo.Create()
        End If
        directoryPath = directoryInfo.FullName

        tempFileNameSeek = directoryPath & "\" & tmpName
        directoryInfo = Nothing
        tempFileNameSeek = tempFileNameSeek & "_" & Format(Date.Now, "MMddHHmmssfff") & ".mtm"
        ' INTO OUTFILE fails if the target already exists. Two exports in the same millisecond
        ' get the same name, so a file left at the returned name (already loaded) is removed.
        If Dir(tempFileNameSeek) <> "" Then Kill(tempFileNameSeek)
    End Function

    ''' <summary>
    ''' A range DELETE in the target happens only when convIndex &gt; 2, RedataSet is False and
    ''' termIndex is "1" yield a WHERE clause. Without one, convIndex &lt;= 2 or tblDelete drops and
    ''' recreates the table. Otherwise existing rows stay, and LOAD DATA's REPLACE overwrites rows
    ''' whose unique keys repeat.
    ''' </summary>
    Private Function tableConvMariaFromFile(tCon As OdbcConnection, ByRef myCon As MySqlConnection, dbName As String, tblName As String, convIndex As Integer,
                                      Optional termIndex As String = "0", Optional Symd As String = "", Optional Eymd As String = "", Optional RedataSet As Boolean = False, Optional tblDelete As Boolean = False, Optional MysqlTblCount As Integer = 0) As Boolean
        Dim sqlQuery As String
        Dim FileName As String
        Dim encryptExist As Boolean
        Dim whereWord As String = ""
        Dim encryptSet As String = ""
        Dim columnLayout As String = ""
        Dim selectLayout As String = ""
        Dim mysqlTblName As String
        Dim emrfConv As Boolean
        Dim minymd As Date
        Dim maxymd As Date
        Dim thisYmd As Date
        Dim setup237 As String

        setup237 = UCase(WSREC.Setup237)
        ' encryptSet is filled here and later used as the SET clause of the UPDATE.
        If setup237 = "Y" Then encryptExist = encryptFieldExist(tCon, dbName, tblName, encryptSet)
        ' Returns the SELECT list for the export and fills columnLayout with the target column
        ' list that LOAD DATA maps the file fields onto, so both must list columns in the same
        ' order.
        selectLayout = columnLayoutSeek(tCon, dbName, tblName, "", "", columnLayout) ''' <== Setup39 변환여부
        If (convIndex > 2 And RedataSet = False) Then
            '''' termIndex와 convIndex의 관계... 
            If Trim(termIndex) = "1" Then whereWord = selectWhereSeek(convIndex, tblName, Symd, Eymd)
        End If
        mysqlTblName = dbName & "." & tblName
        lblInfo.Text = tblName & " 테이블 Export중... "
        Application.DoEvents()

        '기존건은 delete, 신규일은 create 
        If Trim(whereWord) <> "" Then
            sqlQuery = " DELETE FROM " & mysqlTblName & " " & whereWord
            My_EXECUTE(myCon, sqlQuery, dbName)
        Else
            If convIndex <= 2 Or tblDelete = True Then
                sqlQuery = " DROP TABLE IF EXISTS " & mysqlTblName
                My_EXECUTE(myCon, sqlQuery, dbName)
                MariaTableCreate(tCon, myCon, dbName, tblName)
            End If
        End If
        Bar.Value = 0


        ''' <remark>
        ''' 진료기록부.. 년월일별 변환
        ''' </remark>
        emrfConv = (convIndex = 31 AndAlso LCase(dbName) = "emr" AndAlso LCase(Strings.Left(tblName, 4)) = "emrf") : minymd = Nothing : maxymd = Nothing : thisYmd = Nothing
        If emrfConv Then
            sqlQuery = " SELECT MIN(emrf_ymd) minymd, MAX(emrf_ymd) maxymd FROM " & tblName
            If Trim(whereWord) <> "" Then sqlQuery = sqlQuery & whereWord
            Dim Dt As DataTable = DB_SELECT(tCon, sqlQuery, dbName)
            If Dt.Rows.Count > 0 Then
                ' Val drops surrounding text and the "0000-00-00" mask turns an eight-digit
                ' yyyyMMdd value into yyyy-MM-dd for IsDate. An empty or NULL column gives 0,
                ' which fails IsDate and leaves thisYmd unset.
                Dim fromDate As String = Format(Val(Trim(Dt.Rows(0)("minymd") & "")), "0000-00-00")
                Dim toDate As String = Format(Val(Trim(Dt.Rows(0)("maxymd") & "")), "0000-00-00")
                If IsDate(fromDate) And IsDate(toDate) Then
                    minymd = CDate(fromDate)
                    maxymd = CDate(toDate)
                    thisYmd = minymd
                End If
            End If
            Dt.Dispose() : Dt = Nothing
        End If
        ' When no valid date range was read, thisYmd keeps its default and the table falls back to
        ' a single pass.
        If thisYmd = Nothing Then emrfConv = False

        ' On a retry the table is emptied once, before the first pass, so a day-by-day copy keeps
        ' every day it loads.
        If RedataSet = True Then
            sqlQuery = " TRUNCATE " & tblName
            My_EXECUTE(myCon, sqlQuery, dbName)
        End If
        ''' <==== Truncate후 Insert문 실행
        FileName = ""
        Do
            ''' <remarks>
            ''' FileName 생성
            ''' Insert Query
            ''' </remarks>
            FileName = tempFileNameSeek(tblName, FileName)  '''<--- 파일이 존재한다면 테이블명으로 초기화

            '''  <summary>
            ''' Mysql에서 파일로 Export
            ''' </summary>
            sqlQuery = " SELECT " & selectLayout & "  FROM " & mysqlTblName & " "
            If emrfConv = True Then
                ' LIKE without wildcards matches the exact yyyyMMdd text, so each pass exports a
                ' single day.
                sqlQuery = sqlQuery & " WHERE emrf_ymd LIKE '" & Format(thisYmd, "yyyyMMdd") & "' "
                Dim Tcount As Integer = maxymd.Subtract(minymd).Days + 1
                Dim preCount As Integer
                ' Position of thisYmd in the range, counting from 1. For a 10-day range with
                ' thisYmd on the fourth day, maxymd - thisYmd is 6 days, so preCount = 10 - 7 + 1
                ' = 4, shown as 40%.
                preCount = Tcount - (maxymd.Subtract(thisYmd).Days + 1) + 1
                lblProg.Text = Format(thisYmd, "yyyy년 MM월 dd일") & "/" & Format(maxymd, "yyyy년 MM월 dd일") & "(" & Int(preCount / Tcount * 100) & "%)"
                lblProg.Refresh()
            Else
                If Trim(whereWord) <> "" Then sqlQuery = sqlQuery & whereWord
            End If
            ' MySQL expects forward slashes in the path, so the Windows backslashes are replaced.
            ' The '\t' reaches the server unchanged and stands for a tab there.
            sqlQuery = sqlQuery & " INTO OUTFILE '" & Replace(FileName, "\", "/") & "' "
            sqlQuery = sqlQuery & " FIELDS TERMINATED BY '\t' OPTIONALLY ENCLOSED BY '""' "
            DB_EXECUTE(tCon, sqlQuery, dbName)

            ''' <summary>
            ''' Mariadb 적재
            ''' </summary>
            lblInfo.Text = tblName & " 테이블 Import중... "
            Application.DoEvents()

            ''' <remarks>
            ''' LOAD DATA INFILE '파일위치' REPLACE INTO TABLE DoctorMaster CHARACTER SET utf8 FIELDS TERMINATED BY '\t' OPTIONALLY ENCLOSED BY '""' (COL,List...);
            ''' </remarks>
            sqlQuery = " LOAD DATA INFILE '" & Replace(FileName, "\", "/") & "' "
            sqlQuery = sqlQuery & " REPLACE INTO TABLE " & tblName & " "
            sqlQuery = sqlQuery & " CHARACTER SET 'euckr' "
            sqlQuery = sqlQuery & " FIELDS TERMINATED BY '\t' OPTIONALLY ENCLOSED BY '""' "
            sqlQuery = sqlQuery & " (" & columnLayout & ") "
            My_EXECUTE(myCon, sqlQuery, dbName)

            ' The UPDATE has no WHERE clause, so in a day-by-day copy it runs over the whole table
            ' after every day's load.
            If encryptExist Then
                ''' <summary> 암호화처리(필드는 보류) </summary>
                sqlQuery = " UPDATE " & mysqlTblName & " SET "
                sqlQuery = sqlQuery & encryptSet
                My_EXECUTE(myCon, sqlQuery, dbName)
            End If

            If emrfConv = False Then Exit Do

            thisYmd = thisYmd.AddDays(1)
        Loop While Format(thisYmd, "yyyyMMdd") <= Format(maxymd, "yyyyMMdd")
        lblProg.Text = Nothing

        ''' <summary>
        ''' 마리아 디비 종료
        ''' </summary>
        My_EXECUTE(myCon, " FLUSH TABLES; ", dbName)

        tableConvMariaFromFile = True
    End Function

#End Region

End Class
