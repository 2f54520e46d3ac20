' Fills the grid dgv with those tables of one MySQL database that belong to a requested conversion
' group, adding them after any rows already in the grid. listToSpread reads the table names with
' SHOW TABLES and sorts each name into a group number. It does this with fixed name lists, name
' prefixes and date suffixes checked against the Symd–Eymd period, and keeps only tables whose
' group suits convIndex. Each kept table gets a checked row holding the database, the table, the
' tableCountSeek result, Saup and its group, while Bar1 shows progress over all listed tables.
' Repeated calls for several databases build one combined list.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports talneRio.modMysqlToMariaDB
Imports talneRio.modVarSetup
Imports talneRio.modCommon
Partial Public Class FrmMysqlToMariaDB
    Inherits Form

    ''' <summary>
    ''' Returns False when the table query fails or finds no tables; otherwise returns True whenever
    ''' the grid holds any row, including rows from earlier calls. Symd and Eymd are compared as
    ''' text, so their leading characters must be year and month digits.
    ''' </summary>
    Private Function listToSpread(ByVal dbName As String, Optional ByVal convIndex As Integer = 0, _
                                  Optional Symd As String = "", Optional Eymd As String = "", _
                                  Optional ByVal Saup As String = "") As Boolean
        
        Dim tbName As String
        Dim Row As DataRow
        Dim Rs As DataTable = Nothing
        Dim query As String
        Dim Ret As Boolean
        Dim SelectCount As Integer
        Dim spCnt As Integer = 0
        ' Index of the next grid row to fill; it starts at the old row count so new rows append.
        Dim lastRow As Integer
        Dim convIndex1 As Integer
        Bar1.Value = 0
        Ret = False
        
        Try
            ' Doubling any backtick keeps a database name containing one inside the quoted
            ' identifier.
            query = " Show Tables From `" & Replace(dbName, "`", "``") & "`"
            Rs = DB_SELECT(Con, query, WSREC.DBDir)

        Catch ex As Exception
            ' A failed query leaves the grid untouched and the function returns its default False.
            Rs = Nothing
            Exit Function
        End Try

        If Rs.Rows.Count = 0 Then
            Rs = Nothing
            Exit Function
        End If

        SelectCount = Rs.Rows.Count
        spCnt = 0
        With dgv
            ' The grid is first grown by the full table count, then trimmed after the loop,
            ' because skipped tables leave preallocated rows unused.
            If .RowCount = 0 Then
                lastRow = 0
                .RowCount = Rs.Rows.Count
            Else
                lastRow = .RowCount
                .RowCount += Rs.Rows.Count
            End If
            For Each Row In Rs.Rows
                ' Lets the form repaint Bar1 while a long table list is processed.
                Application.DoEvents()
                spCnt += 1
                ' Concatenating with an empty string turns a null cell into text before trimming.
                tbName = Trim(Row(0) & "")

                ' convIndex 0 to 3 selects one classification group; 10 and 20 select tables with
                ' year-month suffixes in the period; 30 and 31 split electronic chart form tables;
                ' any other value lists every table.
                Select Case convIndex
                    Case 0, 1, 2, 3
                        Select Case UCase(tbName)
                            ' These two tables are never listed, whatever group is requested.
                            Case "VERLIST", "UPLIST"
                                GoTo NoSelect
                            '//개인정보관리지침 : 특정대상에 대해서만 백업진행
                            '//개인정보유출시에 병원 타격이 커서 개인정보주체동의를 받아야만 변환가능
                            '처방전 -----------------------------------------------------
                            Case "BH", "BHLOG", "BSH", "BSHLOG", "ICH", "ICHLOG", "IT", "ITLOG", "SW", "WJ", "WJLOG", "EXAMPAT"
                                convIndex1 = 1
                            '기초----------------------------------------------------
                            Case "ADLLIST", "AUTH", "AUTHLOG", "BASEJUMSU", "BC", "BR", "BS", "BSBASE", "C1001", "C1002", "CAREILSU", "CASHARS", "CASO", "CHASU", _
                            "COMPUTER", "DAEGIINFO", "DOCTOR", "DP", "EDIILYUN", "EXAMDATA", "EXAMLIST", "F0101", "F0102", "F0103", "F0201", "F0202", _
                            "F0203", "F0204", "F0205", "F0206", "F0207", "F0208", "F0209", "F0401", "F0402", "F0403", "F0404", "F0405", "F0406", _
                            "F0501", "F0502", "F0503", "F0504", "F0505", "F0506", "F0601", "F0602", "F0603", "F0604", "F0605", "F0606", "F0607", _
                            "F0608", "F0611", "F0612", "F0701", "F0702", "F0703", "F0704", "F0705", "F0801", "F0802", "F0803", "F0804", "F0805", _
                            "F0901", "F0902", "F0903", "F0904", "F0905", "F1101", "F1102", "F1103", "F1301", "F1302", "F1303", "FOODSTAFF", _
                            "GROUPBASE", "H0601", "H0602", "H0603", "H0611", "H0612", "H0613", "H0701", "H0702", "H0703", "H0801", "H0802", _
                            "H0803", "HISREADINGTAB", "HISTAB", "HJK", "HMC", "HMCC", "HMCE", "HSJC", "HYJ", "HYS", _
                            "I010", "I020", "I0201", "I0202", "I0203", "I0301", "I0302", "I0303", "I040", "I0601", "I0602", "I0603", "JK", "KGS", "LAINTERFACE", _
                            "LAINTFRESULT", "M0501", "M0502", "M0503", "MC", "MCC", "MCE", "MEMBER", "MISU", "MWL", "N0101", "N0102", "N0103", "N0201", "N0202", _
                            "N0203", "N0204", "N0205", "N0206", "N1101", "N1102", "N1103", "N1301", "N1302", _
                            "N1303", "NMSGDIS", "NOTICEHOSP", "NSNH", "ORDERQUEUE", "OUTLABLIST", "PACS", "PACS_REPORT", "PAINLIST", "PATIENTGROUP", _
                            "PATIENTTRIPLIST", "PIINFORMATION", "PO", "PRO", "PROGRAMLICENSE", "PSTATUS", "QUEUERECORD", _
                            "RAYINTERFACE", "REPORTQUEUE", "REPORTWL", "RESORDERTAB", "RESRESULTTAB", "SETUP", "SJC", "SLBATCH", "SNBASEINFO", "SNBATCH", "SNBATCHLIST", _
                            "SNBATCHMONEY", "SO", "SSAAD", "SSFAM", "SSGAN", "SSJAK", "SSJIP", "SSPET", "STBATCH", "T_HL_EXAM", "T_HL_REPORT", "TB_자체검사결과마스터", _
                            "TB_자체검사결과서브", "TONGJANG", "XR", "YJ", "YK", "YS", "YSCOLOR", "YSFORMULA", _
                            "YSQUERY", "YSREP", "DRUGMANAGEMENTBASE", "DRUGPRODUCTCODE", "DRUGCOMPANY", "LTCDRGLIST", "PNELIST", "SEPLIST", _
                            "CARD", "CARDLOG", "CASH", "CASHLOG"
                                convIndex1 = 2

                                ' SETUP is otherwise group 2 but is dropped when the checkbox asks
                                ' to leave setup out.
                                If chkNotSetup.Checked AndAlso UCase(tbName) = "SETUP" Then GoTo NoSelect

                            Case "ADDORDER", "ADOPT", "AK", "BARLIST", "BESIKLIST", "BLOODIN", _
                            "BLOODOUT", "BLWAIT", "BREPORT", "BORN", "BRSMSLIST", "CA", "CAP", "CONSULT", "COUNSEL", "CT", _
                            "DEMENTIARESULTLIST", "DURLIST", "DURREASON", "DURREASONLIST", "DRGREPORT", "EMRLIST", "EMRREADINGDEMAND", "ENDO", _
                            "ENGBORN", "ENGJINDAN", "EQWAIT", "EYE", "LOGINLOG", "FD", "GCJ", "GNROJINDAN", "GUMHIS", "HGUMHIS", "HILBAN", "IBWHAKIN", _
                            "ILBAN", "ILSUORDER", "INROLL", "INSTRORDER", "INSTRORDERLIST", "JANG", "JANGJINDAN", "JANGSU", "JD", "JGSOGOEN", _
                            "JINDANLIST", "JINLIST", "JNBYONGSA", "JNSAMANG", "JNWHAKIN", "JSD", "KARDEX", "KC", "ME", "MEDINDATE", _
                            "NMESSAGE2", "NMESSAGE4", "NMESSAGE4IN", "NSDRG", "NSIOSHEET", "NSTPR", "NTP", "ODR", "PIINFORAMTION", "PROGRESSNOTE", _
                            "PSYGROUPTHERAPY", "PSYSINGLETHERAPY", "PTLIST", "PTPROGRESS", "PTSCHEDULE", "RECRUIT", "REQUEST", "SANGHEI", "SASAN", "SD", _
                            "SIGAGSOGEN", "SOGOEN", "STAYOVERLIST", "SUSUL", "URCLIENT", _
                            "DRUGMANAGEMENT", "DRUGPRODUCT", "DRUGPRODUCTLIST"
                                convIndex1 = 3
                            Case Else
                                ' Names not in the fixed lists are classified by their first two
                                ' letters; unmatched ones end in group 0, so convIndex 0 lists the
                                ' unknown tables.
                                Select Case UCase(Mid(tbName, 1, 2))
                                    Case "CH", "LA", "LS", "LV"
                                        ' For example, CH201403 with Symd 20140101 and Eymd
                                        ' 20141231 compares 201403 with 201401 and 201412 as text,
                                        ' is in range and becomes group 3; a name such as CHART
                                        ' fails the length or digit test and falls to group 0.
                                        If Len(tbName) = 8 And IsNumeric(Mid(tbName, 3, 6)) Then
                                            If Strings.Right(tbName, 6) < Mid(Symd, 1, 6) Or Strings.Right(tbName, 6) > Mid(Eymd, 1, 6) Then GoTo NoSelect
                                            convIndex1 = 3
                                        Else
                                            convIndex1 = 0
                                        End If
                                    Case "CJ", "CP", "KJ"
                                        '--------------------------20140922
                                        '->지난년도 데이타
                                        If Len(tbName) = 6 And IsNumeric(Mid(tbName, 3, 4)) Then
                                            ' Same idea with a four-digit year: KJ2013 is skipped
                                            ' when the period starts in 2014.
                                            If Strings.Right(tbName, 4) < Mid(Symd, 1, 4) Or Strings.Right(tbName, 4) > Mid(Eymd, 1, 4) Then GoTo NoSelect
                                            convIndex1 = 3
                                        Else
                                            convIndex1 = 0
                                        End If
                                    Case "SN", "SL", "ST", "TT"
                                        convIndex1 = 2
                                    Case "GD"
                                        '--------------------------------20140922
                                        convIndex1 = 3
                                    Case "MD", "NS", "VS"
                                        '--------------------------------20140922
                                        convIndex1 = 3
                                    ' Tables with these prefixes are always skipped for groups 0
                                    ' to 3.
                                    Case "JR", "JN", "JY"
                                        '2. 지난년도
                                        GoTo NoSelect
                                    Case Else
                                        '--------------------------------20140922
                                        Select Case Mid(UCase(tbName), 1, 3)
                                            ' Unlike the CH prefix, HCH names get no length or
                                            ' digit check before their last six characters are
                                            ' compared with the period.
                                            Case "HCH"
                                                If Strings.Right(tbName, 6) < Mid(Symd, 1, 6) Or Strings.Right(tbName, 6) > Mid(Eymd, 1, 6) Then GoTo NoSelect
                                                convIndex1 = 3
                                            Case "HGD"
                                                convIndex1 = 3
                                            Case "HMD"
                                                convIndex1 = 3
                                            Case Else
                                                ' And binds tighter than Or, so this means a D name
                                                ' of length 9 or an HD name of length 10.
                                                If Strings.Left(UCase(tbName), 1) = "D" And Len(tbName) = 9 Or _
                                                Strings.Left(UCase(tbName), 2) = "HD" And Len(tbName) = 10 Then
                                                    convIndex1 = 3
                                                ElseIf Strings.Left(UCase(tbName), 7) = "EMRSIGN" Or Strings.Left(UCase(tbName), 7) = "EMRCERT" Then
                                                    If Strings.Right(tbName, 4) < Strings.Left(Symd, 4) Or Strings.Right(tbName, 4) > Strings.Left(Eymd, 4) Then GoTo NoSelect
                                                    convIndex1 = 3
                                                ElseIf Strings.Left(UCase(tbName), 7) = "DURMEDI" Then
                                                    If Strings.Right(tbName, 4) < Strings.Left(Symd, 4) Or Strings.Right(tbName, 4) > Strings.Left(Eymd, 4) Then GoTo NoSelect
                                                    convIndex1 = 3
                                                Else
                                                    '기타 알 수 없는 테이블
                                                    convIndex1 = 0
                                                End If
                                        End Select
                                End Select

                        End Select
                        ' Only tables whose computed group equals the requested one reach the
                        ' grid.
                        If convIndex <> convIndex1 Then GoTo NoSelect

                    Case 10  '월별접수테이블
                        ' Monthly reception tables are kept only if their last six characters fall
                        ' inside the period; no group match is checked afterwards.
                        If Strings.Right(tbName, 6) < Strings.Left(Symd, 6) Or Strings.Right(tbName, 6) > Strings.Left(Eymd, 6) Then GoTo NoSelect
                        '접수 테이블 -------------------------------------------
                        convIndex1 = convIndex
                        '당년 1월 입력이면 전년도 데이타가 입력될 수 있슴
                        If UCase(Strings.Left(tbName, 2)) = "JY" Or UCase(Strings.Left(tbName, 2)) = "JI" Or UCase(Strings.Left(tbName, 2)) = "SY" _
                        Or UCase(Strings.Left(tbName, 3)) = "CJY" Then convIndex1 = 11 '전년도
                    ' Order reception tables get the same period check and keep the requested
                    ' group number.
                    Case 20  '오더접수
                        If Strings.Right(tbName, 6) < Strings.Left(Symd, 6) Or Strings.Right(tbName, 6) > Strings.Left(Eymd, 6) Then GoTo NoSelect

                        convIndex1 = convIndex
                    Case 30, 31
                        Select Case UCase(Strings.Left(tbName, 4))
                            ' An EMRF name needs a numeric remainder; plain EMRF gives an empty
                            ' remainder, which IsNumeric rejects, so it is skipped.
                            Case "EMRF"
                                '전자의무기록 폼 관련
                                If IsNumeric(Mid(tbName, 5)) = False Then
                                    GoTo NoSelect
                                End If
                                convIndex1 = 31
                            Case Else
                                '전자의무기록 폼 관련
                                Select Case UCase(tbName)
                                    ' This single table joins the numbered EMRF tables in group
                                    ' 31; every other name is group 30.
                                    Case "EMRCHARTFORMS"
                                        convIndex1 = 31
                                    Case Else
                                        convIndex1 = 30
                                End Select
                        End Select
                        ' The 30 and 31 requests each keep only their own half of the split.
                        If convIndex <> convIndex1 Then GoTo NoSelect
                    Case Else
                        ' Unknown request codes list every table and tag it with the requested
                        ' code.
                        convIndex1 = convIndex
                End Select
                '-----------------------------------------
                .Rows(lastRow).HeaderCell.Value = (lastRow + 1).ToString
                .Rows(lastRow).Height = 18
                .Rows(lastRow).Cells(1).Value = dbName
                .Rows(lastRow).Cells(2).Value = tbName
                ' Calls tableCountSeek once per listed table, so the loop's run time grows with
                ' the number of kept tables.
                .Rows(lastRow).Cells(3).Value = tableCountSeek(Con, dbName, tbName, "")
                .Rows(lastRow).Cells(4).Value = Saup
                .Rows(lastRow).Cells(5).Value = convIndex1
                ' The first column is a selection mark; every listed table starts selected.
                .Rows(lastRow).Cells(0).Value = True

                ' Advanced only for kept rows, so skipped tables leave no gaps.
                lastRow += 1
NoSelect:
                ' Progress counts every table, skipped or not; for example, 3 of 8 tables gives
                ' 37.5, which CInt rounds to 38.
                Bar1.Value = CInt((spCnt) / SelectCount * 100)
                Bar1.Text = Bar1.Value & " %"
            Next
            ' Cuts off the preallocated rows that skipped tables left empty.
            dgv.RowCount = lastRow

        End With

        Rs = Nothing
        ' Because earlier rows are counted, True does not mean this database added any table.
        If dgv.Rows.Count > 0 Then Ret = True


ExitHand:
        Return Ret
    End Function
End Class
