''' <summary>Connect, search and convert, against the sample source and the target MariaDB.</summary>
Public Class ConvertTests
    ''' <summary>
    ''' Error-list files are written into this folder under the start-up path. The error-check test
    ''' deletes any earlier lists here, so that GetFiles(...).Single() finds only the file from its
    ''' own run.
    ''' </summary>
    Private ReadOnly LogFolder As String = IO.Path.Combine(Application.StartupPath, "temp_MysqlToMariaDB")

    ''' <summary>
    ''' Sets the start and end date pickers. A search uses them to choose which monthly tables to
    ''' list. With chkTerm ticked, a conversion uses them to choose which rows to replace.
    ''' </summary>
    Private Shared Sub SetPeriod(form As FrmMysqlToMariaDB, first As Date, last As Date)
        form.dtpSymd.Value = first
        form.dtpEymd.Value = last
    End Sub

    <Fact>
    Sub Connect_uses_the_typed_server_and_port_and_says_when_it_fails()
        ' Nothing listens on port 3399, so the first click fails. The empty port also fails
        ' instead of falling back to a default. Each failure adds one connection-failure box,
        ' which gives the two messages below.
        WithForm(Sub(form)
                     form.txtSServer.Text = "127.0.0.1"
                     form.txtSPort.Text = "3399"
                     form.btnMysqlConnect.PerformClick()
                     form.txtSPort.Text = ""
                     form.btnMysqlConnect.PerformClick()
                     Assert.Equal({"Mysql ODBC 3.51 연결 실패", "Mysql ODBC 3.51 연결 실패"}, Messages)

                     ' The combo is cleared first, so the three items checked below can only come
                     ' from this successful connect and not from Load.
                     form.cmbSaup.Items.Clear()
                     form.txtSPort.Text = "3306"
                     form.btnMysqlConnect.PerformClick()
                     Assert.Equal({"00 전체사업자", "01 사업자", "02 사업자"}, form.cmbSaup.Items.Cast(Of String))
                     ' The count is still two, so the successful connect opened no message box.
                     Assert.Equal(2, Messages.Count)
                 End Sub)
    End Sub

    <Fact>
    Sub Search_lists_every_category_with_its_row_counts()
        WithForm(Sub(form)
                     ' All ten category boxes are ticked, so the grid should hold every table the
                     ' search can find in the sample source.
                     Search(form, form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3, form.chkJinryo, form.chkChung,
                            form.chkEMR0, form.chkEMR1, form.chkGum, form.chkERP)
                     ' Each entry reads database, table, row count, unit code and category index,
                     ' as Listed builds them. Tables that belong to no unit leave the unit part
                     ' empty, which gives the double space. The forty statday tables come from
                     ' Range(1, 40), formatted 01 to 40.
                     Assert.Equal({"cs2002.memo 3  0", "cs2002.wj 4  1",
                                   "cs2002.bc 0  2", "cs2002.doctor 3  2", "cs2002.setup 8  2",
                                   "cs2002.ch202511 2  3", "cs2002.ch202512 3  3", "cs2002.ct 2  3",
                                   "jinryo01.jr202511 1 01 10", "jinryo01.jr202512 2 01 10", "jinryo01.jy202512 2 01 11",
                                   "hanjinryo02.jr202512 1 02 10",
                                   "chung01.cjr202512 2 01 20", "disk01.ckb202512 1 01 20",
                                   "hanchung02.cjr202512 1 02 20", "handisk02.ckb202511 1 02 20",
                                   "emr.emrchart 2  30", "emr.emrchartforms 2  31", "emr.emrf0001 4  31",
                                   "exam.examresult 2  40"}.Concat(
                                   From day In Enumerable.Range(1, 40) Select $"stat.statday{day:00} 2  50").Concat(
                                  {"stat.statmonth 2  50"}), Listed(form))
                     ' A full search runs without opening any message box.
                     Assert.Empty(Messages)
                 End Sub)
    End Sub

    <Fact>
    Sub Search_bounds_monthly_tables_by_the_dates_and_units_by_the_combo()
        WithForm(Sub(form)
                     ' With the period starting 2025-12-02, the 202511 monthly tables drop out,
                     ' while ch202512 and the undated ct stay. SelectedIndex 2 selects the third
                     ' combo item, unit 02. That keeps only the unit 02 databases hanjinryo02 and
                     ' hanchung02, plus the cs2002 tables that have no unit.
                     SetPeriod(form, New Date(2025, 12, 2), New Date(2025, 12, 31))
                     form.cmbSaup.SelectedIndex = 2
                     Search(form, form.chkKicho3, form.chkJinryo, form.chkChung)
                     Assert.Equal({"cs2002.ch202512 3  3", "cs2002.ct 2  3",
                                   "hanjinryo02.jr202512 1 02 10", "hanchung02.cjr202512 1 02 20"}, Listed(form))
                 End Sub)
    End Sub

    <Fact>
    Sub Search_refuses_a_start_after_the_end_and_no_category()
        WithForm(Sub(form)
                     ' A start date after the end date is refused first. Then a valid period with
                     ' no category ticked is refused with the second message. Neither search fills
                     ' the grid.
                     SetPeriod(form, New Date(2025, 12, 2), New Date(2025, 12, 1))
                     Search(form, form.chkKicho0)
                     SetPeriod(form, New Date(2025, 12, 1), New Date(2025, 12, 2))
                     Search(form)
                     Assert.Equal({"시작일자가 종료일자보다 큽니다.!!", "조회 할 데이터를 체크해주세요."}, Messages)
                     Assert.Equal(0, form.dgv.RowCount)
                 End Sub)
    End Sub

    <Fact>
    Sub Convert_copies_every_ticked_table_with_its_rows_and_unticks_it()
        ' The target is reset so that every table is created fresh by this conversion.
        ResetTarget()
        ' Dropping test.tablelist in the source makes the conversion recreate it. The last assert
        ' reads a status row from that table.
        Source("DROP TABLE IF EXISTS test.tablelist")
        WithForm(Sub(form)
                     Search(form, form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3, form.chkJinryo, form.chkChung,
                            form.chkEMR0, form.chkEMR1, form.chkGum, form.chkERP)
                     ' The table names are taken from the grid before converting. Each converted
                     ' row is unticked, and Listed then returns nothing.
                     Dim tables = (From r As DataGridViewRow In form.dgv.Rows Select $"{r.Cells(1).Value}.{r.Cells(2).Value}").ToList()
                     form.btnConv.PerformClick()

                     ' A whole conversion that succeeds ends with exactly one completion box.
                     Assert.Equal({"모든 작업이 완료되었습니다.!!"}, Messages)
                     Assert.Empty(Listed(form))
                     For Each table In tables
                         ' For every listed table, the row count in the source must equal the row
                         ' count in the target. This includes cs2002.bc, which has zero rows.
                         Assert.Equal(Source($"SELECT COUNT(*) FROM {table}").Rows(0)(0), Target($"SELECT COUNT(*) FROM {table}").Rows(0)(0))
                     Next
                     ' Rows joins each row's columns with a vertical bar and orders the rows by
                     ' the first two columns. This checks that Korean text survives the copy.
                     Assert.Equal({"D01|김내과|01|01", "D02|이외과|01|10", "D03|박한의|02|80"}, Rows("cs2002.doctor"))
                     Assert.Equal({"1|20251201|혈압 120/80", "2|20251201|맥박 72", "3|20251202|체온 36.5", "4|20251204|체중 60kg"}, Rows("emr.emrf0001"))
                     ' the empty source table is created and marked in test.tablelist
                     Assert.Equal("1", Source("SELECT tl_status FROM test.tablelist WHERE tl_dbname = 'cs2002' AND tl_tablename = 'bc'").Rows(0)(0))
                 End Sub)
    End Sub

    <Fact>
    Sub Convert_stores_personal_numbers_as_hex_aes_of_the_decoded_source_value()
        ResetTarget()
        WithForm(Sub(form)
                     Search(form, form.chkKicho1)
                     form.btnConv.PerformClick()
                 End Sub)
        ' The source holds personal numbers in an ENCODE form. Decoding them here with the source
        ' password gives the plain values the target must reproduce.
        Dim decoded = (From r As DataRow In Source("SELECT wj_chart, CAST(DECODE(wj_jumin, 'YOUR_DECODE_PASSWORD') AS CHAR) FROM cs2002.wj ORDER BY 1").Rows
                       Select $"{r(0)} {r(1)}").ToList()
        Dim stored = Target("SELECT wj_chart, wj_jumin, CAST(AES_DECRYPT(UNHEX(wj_jumin), 'YOUR_ENCRYPTION_KEY') AS CHAR) FROM cs2002.wj ORDER BY 1")
        ' This pins the sample data, so an empty or undecodable source column cannot make the two
        ' sides trivially equal.
        Assert.Equal("00000001 8001011234567", decoded(0))
        ' Decrypting each target value with AES and the target key must give back exactly the
        ' decoded source value, chart by chart.
        Assert.Equal(decoded, From r As DataRow In stored.Rows Select $"{r(0)} {r(2)}")
        ' A 13-digit number padded to one 16-byte AES block is 32 characters once hex-encoded.
        Assert.All(stored.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(32, CStr(r(1)).Length))
    End Sub

    <Fact>
    Sub Convert_builds_the_layout_on_aria_with_keys_defaults_and_wider_personal_number_columns()
        ' This test adds its own source table. It has a composite primary key whose second column
        ' is auto-increment, a named unique key, and personal numbers in an upper-case column and
        ' in a sinbunnum column.
        ResetTarget()
        ' a primary and a unique key whose later column is part of its name; personal numbers in other column names
        Source("CREATE TABLE cs2002.gikey (gi_chart CHAR(8) NOT NULL, gi_seq INT NOT NULL AUTO_INCREMENT, gi_ymd CHAR(8) NOT NULL," &
               " GI_JUMIN VARBINARY(13) NOT NULL, gi_sinbunnum VARBINARY(13) NOT NULL," &
               " PRIMARY KEY (gi_chart, gi_seq), UNIQUE KEY gi_chart_ymd (gi_ymd, gi_chart)) ENGINE=MyISAM;" &
               " INSERT INTO cs2002.gikey (gi_chart, gi_ymd, GI_JUMIN, gi_sinbunnum) VALUES" &
               " ('00000001', '20251201', ENCODE('8001011234567', 'YOUR_DECODE_PASSWORD'), ENCODE('M12345678', 'YOUR_DECODE_PASSWORD'))," &
               " ('00000002', '20251201', ENCODE('9205152345678', 'YOUR_DECODE_PASSWORD'), ENCODE('M87654321', 'YOUR_DECODE_PASSWORD'))")
        ' The Finally clause drops cs2002.gikey from the source even if the conversion throws.
        ' Otherwise later searches would list an extra table.
        Try
            WithForm(Sub(form)
                         Search(form, form.chkKicho0, form.chkKicho1, form.chkEMR0)
                         form.btnConv.PerformClick()
                     End Sub)
        Finally
            Source("DROP TABLE cs2002.gikey")
        End Try
        Dim memo = CStr(Target("SHOW CREATE TABLE cs2002.memo").Rows(0)(1))
        ' The target layout uses the Aria engine. A NOT NULL varchar gets the default ' ', a NOT
        ' NULL int gets 0, a nullable column gets NULL, and AUTO_INCREMENT is kept.
        Assert.Contains("ENGINE=Aria", memo)
        Assert.Contains("`memo_text` varchar(100) NOT NULL DEFAULT ' '", memo)
        Assert.Contains("`memo_cnt` int(11) NOT NULL DEFAULT 0", memo)
        Assert.Contains("`memo_etc` varchar(20) DEFAULT NULL", memo)
        Assert.Contains("`memo_no` int(11) NOT NULL AUTO_INCREMENT", memo)
        Assert.Contains("PRIMARY KEY (`memo_chart`,`memo_no`)", memo)
        ' An extra unique key named after the table is added. It puts the auto-increment column
        ' first, followed by the other primary key column: (memo_no, memo_chart) here, and
        ' (gi_seq, gi_chart) for gikey.
        Assert.Contains("UNIQUE KEY `memo_unique_key` (`memo_no`,`memo_chart`)", memo)
        Assert.Contains("KEY `memo_ymd` (`memo_ymd`)", memo)
        Dim gikey = CStr(Target("SHOW CREATE TABLE cs2002.gikey").Rows(0)(1))
        Assert.Contains("PRIMARY KEY (`gi_chart`,`gi_seq`)", gikey)
        Assert.Contains("UNIQUE KEY `gi_chart_ymd` (`gi_ymd`,`gi_chart`)", gikey)
        Assert.Contains("UNIQUE KEY `gikey_unique_key` (`gi_seq`,`gi_chart`)", gikey)
        ' Both GI_JUMIN, despite its upper case, and gi_sinbunnum arrive as hex AES values that
        ' decrypt to the original plain text.
        Assert.Equal({"00000001 8001011234567 M12345678", "00000002 9205152345678 M87654321"},
                     From r As DataRow In Target("SELECT gi_chart, CAST(AES_DECRYPT(UNHEX(GI_JUMIN), 'YOUR_ENCRYPTION_KEY') AS CHAR)," &
                                                 " CAST(AES_DECRYPT(UNHEX(gi_sinbunnum), 'YOUR_ENCRYPTION_KEY') AS CHAR) FROM cs2002.gikey ORDER BY 1").Rows
                     Select $"{r(0)} {r(1)} {r(2)}")
        Dim emrchart = CStr(Target("SHOW CREATE TABLE emr.emrchart").Rows(0)(1))
        Assert.Contains("PRIMARY KEY (`ec_no`)", emrchart)
        ' emrchart has a single-column primary key, so no extra unique key is added.
        Assert.DoesNotContain("UNIQUE", emrchart)
        ' The wj_jumin column is widened to varchar(96) so it can hold the hex value.
        Assert.Contains("`wj_jumin` varchar(96) NOT NULL", CStr(Target("SHOW CREATE TABLE cs2002.wj").Rows(0)(1)))
        ' fieldDefaultSeek takes a type, a default and a nullability flag. The numeric default 5
        ' becomes " DEFAULT 5" without quotes. An empty default gives "" whether or not the column
        ' is nullable. A string default is quoted and gets a trailing space.
        Assert.Equal(" DEFAULT 5", fieldDefaultSeek("DECIMAL(10,2)", "5", "NO"))
        Assert.Equal("", fieldDefaultSeek("INT(11)", "", "NO"))
        Assert.Equal("", fieldDefaultSeek("VARCHAR(10)", "", "YES"))
        Assert.Equal(" DEFAULT 'a' ", fieldDefaultSeek("VARCHAR(10)", "a", "YES"))
    End Sub

    <Fact>
    Sub Convert_of_the_period_only_replaces_that_period_and_keeps_the_rest()
        ResetTarget()
        WithForm(Sub(form)
                     Search(form, form.chkKicho3, form.chkJinryo, form.chkEMR1)
                     form.btnConv.PerformClick()
                     ' After a first full copy, the target tables are emptied. A November row is
                     ' put into ch202512 so that the test can see whether rows outside the period
                     ' are left alone.
                     Target("DELETE FROM cs2002.ch202512; INSERT INTO cs2002.ch202512 VALUES ('00000009', '20251101', 'kept');" &
                            "DELETE FROM jinryo01.jr202512; DELETE FROM jinryo01.jy202512; DELETE FROM emr.emrchartforms; DELETE FROM emr.emrf0001")
                     SetPeriod(form, New Date(2025, 12, 2), New Date(2025, 12, 31))
                     ' chkTerm limits the second conversion to the period from 2025-12-02 to
                     ' 2025-12-31.
                     form.chkTerm.Checked = True
                     Search(form, form.chkKicho3, form.chkJinryo, form.chkEMR1)
                     form.btnConv.PerformClick()
                 End Sub)
        ' Only source rows dated inside the period come back, and the 20251101 row marked kept
        ' survives. In emrf0001 below, ids 1 and 2, both dated 20251201, are not copied.
        Assert.Equal({"00000002|20251215|물리치료", "00000002|20251230|상담", "00000009|20251101|kept"}, Rows("cs2002.ch202512"))
        Assert.Equal({"000000020001|20251215|00000002|초진"}, Rows("jinryo01.jr202512"))
        Assert.Equal({"00000002|20251215|예약 변경"}, Rows("jinryo01.jy202512"))
        Assert.Equal({"2|20251215|경과 기록지"}, Rows("emr.emrchartforms"))
        Assert.Equal({"3|20251202|체온 36.5", "4|20251204|체중 60kg"}, Rows("emr.emrf0001"))
    End Sub

    <Fact>
    Sub Convert_recreates_basic_tables_always_and_others_only_when_asked()
        ResetTarget()
        ' Counts the columns SHOW COLUMNS reports, so the test can tell whether a target table was
        ' dropped and rebuilt.
        Dim columns = Function(table As String) Target($"SHOW COLUMNS FROM {table}").Rows.Count
        WithForm(Sub(form)
                     Search(form, form.chkKicho2, form.chkKicho3)
                     form.btnConv.PerformClick()
                     ' An extra column is added in the target to doctor, which is ticked through
                     ' chkKicho2, and to ct, which is ticked through chkKicho3.
                     Target("ALTER TABLE cs2002.doctor ADD COLUMN added INT NULL; ALTER TABLE cs2002.ct ADD COLUMN added INT NULL")
                     Search(form, form.chkKicho2, form.chkKicho3)
                     form.btnConv.PerformClick()
                     ' Without chkTblDelete, doctor is rebuilt back to its four columns, while ct
                     ' keeps the added column and so also has four.
                     Assert.Equal(4, columns("cs2002.doctor"))
                     Assert.Equal(4, columns("cs2002.ct"))
                     ' With chkTblDelete ticked, ct is rebuilt to its three source columns and
                     ' refilled with its two source rows.
                     form.chkTblDelete.Checked = True
                     Search(form, form.chkKicho3)
                     form.btnConv.PerformClick()
                     Assert.Equal(3, columns("cs2002.ct"))
                     Assert.Equal({"1|20251110|상담 1", "2|20251210|상담 2"}, Rows("cs2002.ct"))
                 End Sub)
    End Sub

    <Fact>
    Sub Convert_without_the_setup_table_neither_lists_nor_copies_it()
        ResetTarget()
        WithForm(Sub(form)
                     Search(form, form.chkKicho2)
                     Assert.Contains("cs2002.setup 8  2", Listed(form))
                     ' With chkNotSetup ticked, the conversion leaves setup out and empties the
                     ' grid. The target gets only bc and doctor, and a later search no longer
                     ' lists setup.
                     form.chkNotSetup.Checked = True
                     form.btnConv.PerformClick()
                     Assert.Empty(Listed(form))
                     Assert.Equal({"bc", "doctor"}, From r As DataRow In Target("SHOW TABLES FROM cs2002").Rows Select CStr(r(0)))
                     Search(form, form.chkKicho2)
                     Assert.Equal({"cs2002.bc 0  2", "cs2002.doctor 3  2"}, Listed(form))
                 End Sub)
    End Sub

    <Fact>
    Sub Convert_with_the_error_check_logs_a_failed_table_and_retries_it_once()
        ResetTarget()
        ' Earlier error lists are removed, so exactly one list file exists after this run.
        For Each old In If(IO.Directory.Exists(LogFolder), IO.Directory.GetFiles(LogFolder, "변환오류리스트*"), {})
            IO.File.Delete(old)
        Next
        WithForm(Sub(form)
                     Search(form, form.chkEMR1)
                     form.btnConv.PerformClick()
                     ' a row outside the period makes the count differ; a missing column makes the load fail
                     Target("INSERT INTO emr.emrf0001 VALUES (9, '20251130', 'extra'); ALTER TABLE emr.emrchartforms DROP COLUMN ecf_name")
                     SetPeriod(form, New Date(2025, 12, 2), New Date(2025, 12, 31))
                     form.chkTerm.Checked = True
                     ' chkErr turns on the error check, which writes the error list and retries a
                     ' failed table once.
                     form.chkErr.Checked = True
                     Search(form, form.chkEMR1)
                     form.btnConv.PerformClick()

                     Dim log = IO.File.ReadAllText(IO.Directory.GetFiles(LogFolder, "변환오류리스트*.txt").Single())
                     ' The log file and the form's log box must hold the same text once line
                     ' endings are normalised.
                     Assert.Equal(log.Replace(vbCrLf, vbLf), form.txtLog.Text.Replace(vbCrLf, vbLf))
                     Dim count = Function(line As String) Text.RegularExpressions.Regex.Matches(log, line).Count
                     ' The load failure on emrchartforms is logged twice, once for the first
                     ' attempt and once for the retry. The emrf0001 count mismatch is logged once,
                     ' and then its retry succeeds.
                     Assert.Equal(2, count("데이터 변환 오류 - Database: emr\s+Table: emrchartforms"))
                     Assert.Equal(1, count("데이터 변환 카운트 오류 - Database: emr\s+Table: emrf0001\s+MySql_Count: 4\s+Maria_Count: 5"))
                     Assert.Equal(1, count("O 데이터 재변환 성공 - Database: emr\s+Table: emrf0001"))
                 End Sub)
        ' After the retry, emrf0001 has four rows, which matches the source count of 4.
        Assert.Equal(4, Rows("emr.emrf0001").Count)
        ResetTarget() ' the table left without ecf_name would fail a later conversion
    End Sub

    <Fact>
    Sub Convert_refuses_an_empty_grid_and_an_unreachable_mariadb()
        WithForm(Sub(form)
                     ' The boxes are ticked but no search is run, so the conversion is refused on
                     ' the empty grid.
                     Tick(form, form.chkKicho2)
                     form.btnConv.PerformClick()
                     Assert.Equal({"조회후 변환 할 수 있습니다.!!"}, Messages)

                     ' For each setting, an empty server or an empty user id shows its own prompt.
                     ' Each of the three settings is then reported as unreachable, and each still
                     ' ends with the completion box, in the order the expected list gives.
                     form.btnSearch.PerformClick()
                     For Each setting In {("", "root", "3106"), ("LOCALHOST", "", "3106"), ("LOCALHOST", "root", "3399")}
                         form.txtRServer.Text = setting.Item1
                         form.txtRUID.Text = setting.Item2
                         form.txtRPort.Text = setting.Item3
                         form.btnConv.PerformClick()
                     Next
                     Assert.Equal({"조회후 변환 할 수 있습니다.!!",
                                   "MariaDB 서버아이피를 입력하세요.!!", "MariaDB에 연결할 수 없습니다.!!", "모든 작업이 완료되었습니다.!!",
                                   "MariaDB 서버아이디를 입력하세요.!!", "MariaDB에 연결할 수 없습니다.!!", "모든 작업이 완료되었습니다.!!",
                                   "MariaDB에 연결할 수 없습니다.!!", "모든 작업이 완료되었습니다.!!"}, Messages)
                     ' Nothing was converted, so the three rows from chkKicho2 stay ticked.
                     Assert.Equal(3, Listed(form).Count)
                 End Sub)
    End Sub
End Class
