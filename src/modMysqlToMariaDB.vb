''' <summary>
''' Copies table structure and sensitive-column handling from a source database reached over ODBC to
''' a MariaDB server reached through a MySql connection. Schema-reading functions turn SHOW FIELDS
''' and SHOW KEYS output into CREATE TABLE text for an Aria table, while encryptFieldExist and
''' columnLayoutSeek build matching UPDATE and select-list fragments for personal-number and card
''' columns. MariaTableCreate must call tableLayoutSeek before tableKeySeek, because the
''' auto-increment column name found by the first is passed into the second by reference. Per-table
''' progress is kept in test.tablelist, created by tempTableCreate and changed by tempTableUpdate,
''' and ReturnDataDir maps table names to directory names by prefix and digit patterns.
''' </summary>
Module modMysqlToMariaDB
    Public Function mariaDbLoad(myCon As MySql.Data.MySqlClient.MySqlConnection,
                                odbIp As String,
                                odbPort As String,
                                odbID As String,
                                odbPass As String) As Boolean
        Dim tIP As String = odbIp
        If UCase(tIP) <> "LOCALHOST" And Not IsNumeric(Replace(tIP, ".", "")) Then tIP = ComputerIPSeek(tIP)

        Dim tOdbId As String = odbID
        Dim tOdbPass As String = odbPass
        ' Blank or whitespace-only credentials fall back to defaults; the user ID is lowercased
        ' when placed in the string, but the password is sent exactly as given.
        If Trim(tOdbId) = "" Then tOdbId = "appuser"
        If Trim(tOdbPass) = "" Then tOdbPass = "YOUR_DB_PASSWORD"

        Dim tConnectString As String = ""

        tConnectString = "SERVER=" & tIP & ";"
        ' The port is inserted untrimmed, so an empty port yields "PORT=;".
        tConnectString = tConnectString & "PORT=" & odbPort & ";"
        tConnectString = tConnectString & "UID=" & LCase(tOdbId) & ";"
        tConnectString = tConnectString & "PWD=" & tOdbPass & ";"
        ' With this option the MySql connector leaves @variables in statement text alone instead
        ' of treating them as parameters.
        tConnectString = tConnectString & "ALLOW USER VARIABLES=TRUE;"

        myCon.ConnectionString = tConnectString

        ' Any exception from Open is swallowed and reported only as False, so callers get no error
        ' detail.
        Try
            myCon.Open()
        Catch
            Return False
        End Try

        Return True
    End Function


    Friend Sub tempTableCreate()
        ' IF NOT EXISTS lets repeat runs keep existing rows; each row tracks one table, keyed by
        ' database and table name, with a one-character status starting at '0'.
        Dim tQuery As String = " CREATE TABLE IF NOT EXISTS test.tablelist ( "
        tQuery = tQuery & " tl_dbname VARCHAR(20) NOT NULL, "
        tQuery = tQuery & " tl_tablename VARCHAR(30) NOT NULL, "
        tQuery = tQuery & " tl_status VARCHAR(1) NOT NULL DEFAULT '0', "
        tQuery = tQuery & " tl_convindex INT NOT NULL, "
        tQuery = tQuery & " tl_primary VARCHAR(200) NOT NULL, "
        tQuery = tQuery & " PRIMARY KEY ( tl_dbname, tl_tablename )) "

        Call DB_EXECUTE(Con, tQuery, "test")
    End Sub


    Friend Function tableCountSeek(tCon As Odbc.OdbcConnection,
                                   dbName As String,
                                   tblName As String,
                                   Optional whereStr As String = "") As Long
        ' whereStr is appended verbatim and must carry its own WHERE keyword, e.g. "WHERE x = 1"
        ' gives " SELECT COUNT(1) AS cnt FROM db.t WHERE x = 1".
        Dim tTableName As String = dbName & "." & tblName

        Dim tQuery As String
        tQuery = " SELECT COUNT(1) AS cnt FROM " & tTableName & " "
        If Trim(whereStr) <> "" Then
            tQuery = tQuery & whereStr
        End If

        Dim tDt As DataTable
        ' The query runs against WSREC.DBDir, not dbName; the name is qualified with dbName so the
        ' count still comes from that database.
        tDt = DB_SELECT(tCon, tQuery, WSREC.DBDir)
        ' No result row gives 0; otherwise the count cell is converted implicitly to Long.
        If tDt.Rows.Count = 0 Then
            tableCountSeek = 0
        Else
            tableCountSeek = tDt.Rows(0).Item(0)
        End If

        tDt = Nothing
    End Function


    ''' <summary>
    ''' Prefix rules are tried from seven characters down to one and the first match wins, so a
    ''' longer prefix is never shadowed by a shorter one. An unmatched name returns "".
    ''' </summary>
    Friend Function ReturnDataDir(dbName As String,
                                  tblName As String) As String
        Dim tDataDir As String = ""

        ' Mid past the end of the name returns "", and IsNumeric("") is False, so a bare prefix
        ' such as "DURMEDI" gets no directory. "DURMEDI2301" has "2301" at position 8 and maps to
        ' "dur".
        Select Case UCase(Mid(tblName, 1, 7))
            Case "DURMEDI"
                If IsNumeric(Mid(tblName, 8, 4)) Then
                    tDataDir = "dur"
                End If
            Case "EMRCERT"
                If IsNumeric(Mid(tblName, 8, 4)) Then
                    tDataDir = "emrcert"
                End If
            Case "EMRSIGN"
                If IsNumeric(Mid(tblName, 8, 4)) Then
                    tDataDir = "emrsign"
                End If
            Case "PHAMSUB"
                If IsNumeric(Mid(tblName, 8, 4)) Then
                    tDataDir = "pham"
                End If
        End Select

        If tDataDir <> "" Then
            Return tDataDir
        End If

        Select Case UCase(Mid(tblName, 1, 4))
            Case "EMRF"
                ' Up to ten characters after "EMRF" must form a number.
                If IsNumeric(Mid(tblName, 5, 10)) Then
                    tDataDir = "emrform"
                End If
        End Select

        If tDataDir <> "" Then
            Return tDataDir
        End If

        Select Case UCase(Mid(tblName, 1, 3))
            Case "HCH"
                If IsNumeric(Mid(tblName, 4, 6)) Then
                    tDataDir = "hsupport"
                End If

            Case "HCJ", "HKJ", "HCP"
                If IsNumeric(Mid(tblName, 4, 4)) Then
                    tDataDir = "hjego"
                End If

            ' Three-letter prefixes run before the two-letter "CJ" rule, so "CJR202301" takes
            ' "202301" from position 4 and maps to chung or hchung.
            Case "CJR", "CJN", "CJS", "CJC", "CKB", "CJY"
                If IsNumeric(Mid(tblName, 4, 6)) Then
                    ' Databases whose names start with "HAN" get the h-prefixed directory; the
                    ' same split applies to the jinryo rule below.
                    If UCase(Mid(dbName, 1, 3)) = "HAN" Then
                        tDataDir = "hchung"
                    Else
                        tDataDir = "chung"
                    End If
                End If
        End Select

        If tDataDir <> "" Then
            Return tDataDir
        End If

        Select Case UCase(Mid(tblName, 1, 2))
            Case "CH", "LA", "LS", "LV"
                If IsNumeric(Mid(tblName, 3, 6)) Then
                    tDataDir = "support"
                End If

            Case "CJ", "KJ", "CP"
                If IsNumeric(Mid(tblName, 3, 4)) Then
                    tDataDir = "jego"
                End If

            Case "JR", "JN", "JS", "JC", "KB", "JY", "SY", "JI"
                If IsNumeric(Mid(tblName, 3, 6)) Then
                    If UCase(Mid(dbName, 1, 3)) = "HAN" Then
                        tDataDir = "hjinryo"
                    Else
                        tDataDir = "jinryo"
                    End If
                End If

            Case "SN", "ST", "SL"
                ' Digits may sit at position 3 or position 6: "SL2023" passes on "2023", and so
                ' does "STABC2023".
                If IsNumeric(Mid(tblName, 3, 4)) Or IsNumeric(Mid(tblName, 6, 4)) Then
                    tDataDir = "sunap"
                End If

            Case "GI", "GE", "GC", "GT", "GS", "GN", "GY"
                ' Everything from position 6 to the end must be numeric, and characters 3 to 5 are
                ' not checked: "GIABC123" passes on "123".
                If IsNumeric(Mid(tblName, 6)) Then
                    tDataDir = "gumsaek"
                End If
        End Select

        If tDataDir <> "" Then
            Return tDataDir
        End If

        ' "D20230101" passes on "20230101". A name starting with "HD" fails this test because its
        ' first letter is H, so the two history checks never both match.
        If UCase(Mid(tblName, 1, 1)) = "D" And IsNumeric(Mid(tblName, 2, 8)) Then
            tDataDir = "history"
        End If

        If UCase(Mid(tblName, 1, 2)) = "HD" And IsNumeric(Mid(tblName, 3, 8)) Then
            tDataDir = "hhistory"
        End If

        Return tDataDir
    End Function


    Private Function sqlEscape(value As String) As String
        ' Backslashes are doubled before quotes are doubled, e.g. a'b\c becomes a''b\\c. The
        ' result is meant only for use inside single-quoted SQL literals.
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function


    Friend Sub tempTableUpdate(tempTable As String,
                               dbName As String,
                               tableName As String,
                               tlStatus As String)
        ' The table name is used exactly as passed, so callers supply the qualified name, such as
        ' test.tablelist. When no row matches, nothing changes and no error is raised.
        Dim tQuery As String = " UPDATE " & tempTable & " SET "
        tQuery = tQuery & " tl_status = '" & sqlEscape(tlStatus) & "' "
        tQuery = tQuery & " WHERE tl_dbname = '" & sqlEscape(dbName) & "' "
        tQuery = tQuery & " AND tl_tablename = '" & sqlEscape(tableName) & "' "
        Call DB_EXECUTE(Con, tQuery, "test")
    End Sub


    Friend Function dataBaseExist(tCon As Odbc.OdbcConnection,
                                  dbName As String) As Boolean
        Dim tDt As New DataTable
        ' This query runs through its own adapter on tCon instead of DB_SELECT. Any returned row
        ' counts as existing.
        Dim tDa As New Odbc.OdbcDataAdapter
        Dim tCmd As New Odbc.OdbcCommand
        Dim tQuery As String = " SHOW DATABASES LIKE '" & sqlEscape(dbName) & "' "
        tCmd.Connection = tCon
        tCmd.CommandText = tQuery
        tDa.SelectCommand = tCmd
        tDa.Fill(tDt)

        If tDt.Rows.Count = 0 Then
            dataBaseExist = False
        Else
            dataBaseExist = True
        End If

        tDt = Nothing
    End Function


    Friend Function mariaTableExist(arCon As MySql.Data.MySqlClient.MySqlConnection,
                                    DBName As String,
                                    TblName As String) As Boolean

        ' The lookup runs on the MariaDB side, so it shows whether the target table already exists
        ' there.
        Dim tQuery As String = " SELECT 1 FROM INFORMATION_SCHEMA.tables "
        tQuery = tQuery & " WHERE table_schema = '" & sqlEscape(DBName) & "' "
        tQuery = tQuery & " AND table_name = '" & sqlEscape(TblName) & "' "

        If My_SELECT(arCon, tQuery, "INFORMATION_SCHEMA").Rows.Count = 0 Then
            Return False
        End If

        Return True
    End Function


    Public Sub MariaTableCreate(tCon As Odbc.OdbcConnection,
                                arCon As MySql.Data.MySqlClient.MySqlConnection,
                                dbName As String,
                                tblName As String)
        ' tableLayoutSeek fills autoFieldName by reference before tableKeySeek reads it. If the
        ' two calls were swapped, the extra unique key for an auto-increment column would never be
        ' added.
        Dim autoFieldName As String = ""
        Dim tFieldLayout As String = tableLayoutSeek(tCon, dbName, tblName, autoFieldName)
        Dim tKeyLayout As String = tableKeySeek(tCon, dbName, tblName, autoFieldName)
        Dim tTableName As String = dbName & "." & tblName

        If LCase(tblName) = "ltcdrglistlog" Then
            ' tableLayoutSeek has already uppercased the types, so the uppercase search text
            ' matches any case used by the source.
            tFieldLayout = Replace(tFieldLayout, "TIMESTAMP(14)", "DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP()")
        End If

        Dim tQuery As String
        tQuery = " CREATE TABLE " & tTableName & " ( " & tFieldLayout
        ' A table without keys gets only the closing parenthesis. Otherwise the key clauses follow
        ' the columns after a comma.
        If Trim(tKeyLayout) = "" Then
            tQuery = tQuery & " ) "
        Else
            tQuery = tQuery & ", " & tKeyLayout & " ) "
        End If
        ' The statement has no IF NOT EXISTS, so the target table must not exist yet;
        ' mariaTableExist can check this beforehand.
        tQuery = tQuery & " ENGINE=aria ROW_FORMAT=PAGE TRANSACTIONAL=0; "

        Call My_EXECUTE(arCon, tQuery, dbName)
    End Sub


    ''' <summary>
    ''' Builds comma-joined column definitions from SHOW FIELDS. For example, Field "name", Type
    ''' "varchar(20)", Null "NO" and no default give "name VARCHAR(20) NOT NULL  DEFAULT ' ' ".
    ''' autoFieldName is set only when a column is auto-increment.
    ''' </summary>
    Public Function tableLayoutSeek(tCon As Odbc.OdbcConnection,
                                    dbName As String,
                                    tblName As String,
                                    Optional ByRef autoFieldName As String = "") As String
        Dim tTableLayout As String = ""
        Dim tQuery As String

        Dim tTableName As String = dbName & "." & tblName

        tQuery = " SHOW FIELDS FROM " & tTableName & " "

        Dim tDt As DataTable
        tDt = DB_SELECT(tCon, tQuery, dbName)

        ' For a table with no fields the function returns "" and leaves autoFieldName untouched.
        If tDt.Rows.Count = 0 Then
            tDt = Nothing
            Return ""
        End If

        Dim tField, tType, tFieldLayout As String
        Dim tDefault, tNull, tDefaultLayout As String
        For Each Row As DataRow In tDt.Rows
            tField = Trim(Row.Item("Field") & "")
            tType = UCase(Trim(Row.Item("Type") & ""))

            ' Personal-number columns are widened to hold the hex ciphertext written by the update
            ' that encryptFieldExist builds, whatever the case of their names. CASH and CASHLOG get
            ' the wider size.
            If InStr(1, UCase(tField), "JUMIN") > 0 Or InStr(1, UCase(tField), "SINBUNNUM") > 0 Then
                ' A value under 48 bytes encrypts to at most 48 bytes, which is 96 hex characters.
                ' The 192 width holds hex output for values under 96 bytes.
                If UCase(tblName) = "CASH" Or UCase(tblName) = "CASHLOG" Then
                    tType = "VARCHAR(192)"
                Else
                    tType = "VARCHAR(96)"
                End If
            ElseIf InStr(1, UCase(tField), "CARDNO") > 0 Then
                tType = "VARCHAR(192)"
            ElseIf InStr(1, UCase(tField), "TRACKDATA") > 0 Then
                tType = "VARCHAR(192)"
            End If

            ' Appending "" turns DBNull into an empty string, so a missing default and an empty
            ' default both reach fieldDefaultSeek as "".
            tDefault = Trim(Row.Item("Default") & "")
            tNull = Trim(Row.Item("Null") & "")
            tDefaultLayout = fieldDefaultSeek(tType, tDefault, tNull)

            tFieldLayout = tField & " " & tType
            If Left(Trim(Row.Item("Null")), 1) <> "Y" Then
                tFieldLayout = tFieldLayout & " NOT NULL"
            End If

            If Trim(tDefaultLayout) <> "" Then
                tFieldLayout = tFieldLayout & " " & tDefaultLayout

            End If

            ' Only the exact lowercase text "auto_increment" is copied. If several columns
            ' matched, the last one would win in autoFieldName.
            If Trim(Row.Item("extra") & "") = "auto_increment" Then
                tFieldLayout = tFieldLayout & " " & Trim(Row.Item("extra") & "")
                autoFieldName = tField
            End If

            If Trim(tTableLayout) = "" Then
                tTableLayout = tFieldLayout
            Else
                tTableLayout = tTableLayout & ", " & tFieldLayout
            End If

        Next
        tDt = Nothing

        Return tTableLayout
    End Function


    ''' <summary>
    ''' Only the base type name before "(" picks the branch: "DECIMAL(10,2)" is treated as DECIMAL,
    ''' and its default is emitted unquoted only when IsNumeric accepts it. A type with no
    ''' parenthesis but extra words, such as "INT UNSIGNED", falls to the quoted branch.
    ''' </summary>
    Public Function fieldDefaultSeek(FieldType As String,
                                     fieldDefault As String,
                                     fieldNull As String) As String
        Dim tResult As String
        Dim pos As Integer = InStr(1, FieldType, "(")
        Dim tFieldType As String

        If pos > 0 Then
            tFieldType = Left(FieldType, pos - 1)
        Else
            tFieldType = FieldType
        End If

        Select Case UCase(tFieldType)
            Case "TINYINT", "SMALLINT", "MEDIUMINT", "INT", "INTEGER", "BIGINT",
                 "FLOAT", "DOUBLE", "DECIMAL"
                If IsNumeric(fieldDefault) Then
                    tResult = " DEFAULT " & fieldDefault
                Else
                    tResult = ""
                End If
            Case Else
                ' A nullable text column with no default gets no DEFAULT clause. A NOT NULL column
                ' with no default gets a single space, e.g. VARCHAR(10) NOT NULL becomes DEFAULT '
                ' '.
                If Trim(fieldNull) = "YES" Then
                    If Trim(fieldDefault) = "" Then
                        tResult = ""
                    Else
                        tResult = " DEFAULT '" & fieldDefault & "' "
                    End If
                Else
                    If Trim(fieldDefault) = "" Then
                        tResult = " DEFAULT ' ' "
                    Else
                        tResult = " DEFAULT '" & fieldDefault & "' "
                    End If
                End If
        End Select

        Return tResult
    End Function


    ''' <summary>
    ''' Builds the key clauses from SHOW KEYS. Rows are grouped by non_unique joined to the key name
    ''' (e.g. "0PRIMARY"), and a new clause opens whenever that group changes. Primary (id) plus
    ''' index ix_a (a, b) gives " PRIMARY KEY ( id ) ,  INDEX ix_a ( a, b ) ".
    ''' </summary>
    Public Function tableKeySeek(tCon As Odbc.OdbcConnection,
                                 dbName As String,
                                 tblName As String,
                                 Optional autoFieldName As String = "") As String
        Dim tKeyName As String = ""
        Dim tOpenKey As String = ""
        Dim tTableLayout As String = ""
        Dim tKeyLayout As String = ""
        Dim tUniqueKeyField As String = ""
        Dim autoFieldChanged As Boolean = False
        Dim tKeyFieldCount As Integer = 0

        Dim tQuery As String
        Dim tTableName As String = dbName & "." & tblName

        tQuery = " SHOW KEYS FROM " & tTableName & " "

        Dim tDt As DataTable
        tDt = DB_SELECT(tCon, tQuery, dbName)

        If tDt.Rows.Count = 0 Then
            tDt = Nothing
            Return ""
        End If

        Dim tNonUnique, tKeySeq As Integer
        Dim tCol, tRowKey As String

        ' Sorting by non_unique, key name and sequence puts unique keys ahead of plain indexes. It
        ' also keeps each key's columns together and in order, which the group-change logic below
        ' requires.
        Dim dr As DataRow() = tDt.Select("", " non_unique ASC, key_name ASC, seq_in_index ASC ")

        Dim pkFields() As String = Nothing
        ' Slot 0 of pkFields stays empty and entries start at 1, matching uniqueFieldSeek's loop
        ' from 1.
        ReDim Preserve pkFields(0)
        For Each Row As DataRow In dr
            tNonUnique = Row.Item("non_unique")
            tKeyName = Trim(Row.Item("key_name") & "")
            tCol = Trim(Row.Item("column_name") & "")
            tKeySeq = Row.Item("seq_in_index")

            tRowKey = tNonUnique & tKeyName
            ' When a new group starts, the previous clause is closed and added to the result
            ' before the new clause text is started.
            If Trim(tOpenKey) <> Trim(tRowKey) Then
                If Trim(tOpenKey) <> "" Then
                    tKeyLayout = tKeyLayout & " ) "
                    If Trim(tTableLayout) = "" Then
                        tTableLayout = tKeyLayout
                    Else
                        tTableLayout = tTableLayout & ", " & tKeyLayout
                    End If
                End If

                If UCase(tKeyName) = "PRIMARY" Then
                    tKeyLayout = " PRIMARY KEY ( "
                ElseIf tNonUnique = 0 Then
                    tKeyLayout = " UNIQUE KEY " & tKeyName & " ( "
                Else
                    tKeyLayout = " INDEX " & tKeyName & " ( "
                End If
                tOpenKey = Trim(tRowKey)
            End If

            ' Only with an auto-increment column are the columns of the primary key collected.
            ' If that column sits after position 1 in it, a UNIQUE KEY led by it is appended at
            ' the end.
            If Trim(autoFieldName) <> "" Then
                If UCase(tKeyName) = "PRIMARY" Then
                    tKeyFieldCount = tKeyFieldCount + 1
                    ReDim Preserve pkFields(tKeyFieldCount)
                    pkFields(tKeyFieldCount) = tCol

                    If UCase(autoFieldName) = UCase(tCol) Then
                        If tKeySeq > 1 Then
                            autoFieldChanged = True
                        End If
                    End If
                End If
            End If

            ' The first column of a key is added without a comma, and later columns get ", ".
            If tKeySeq = 1 Then
                tKeyLayout = tKeyLayout & tCol
            Else
                ' A later key column is skipped when it is already one of the clause's columns.
                If InStr(1, tKeyLayout & ",", " " & tCol & ",") = 0 Then
                    tKeyLayout = tKeyLayout & ", " & tCol
                End If
            End If

        Next
        tDt = Nothing

        ' The last open clause is closed after the loop, because no later group change closes it.
        tKeyLayout = tKeyLayout & " ) "
        If Trim(tTableLayout) = "" Then
            tTableLayout = tKeyLayout
        Else
            tTableLayout = tTableLayout & ", " & tKeyLayout
        End If

        ' Primary key (site, id) with auto-increment id gives pkFields ["", "site", "id"]. This
        ' adds ", UNIQUE KEY t_unique_key ( id, site ) ".
        If autoFieldChanged = True Then
            tUniqueKeyField = uniqueFieldSeek(pkFields, autoFieldName)
            tTableLayout = tTableLayout & ", UNIQUE KEY " & tblName & "_unique_key ( " & tUniqueKeyField & " ) "
        End If

        Return tTableLayout
    End Function


    Private Function uniqueFieldSeek(pkFields() As String,
                                     autoFieldName As String) As String
        ' The auto-increment column comes first, followed by the other primary-key columns in
        ' their original order. Those columns are compared without regard to case, so the auto
        ' column is not listed twice.
        Dim tUniqueFieldLayout As String = autoFieldName
        Dim i As Integer

        For i = 1 To UBound(pkFields)
            If UCase(pkFields(i)) <> UCase(autoFieldName) Then
                tUniqueFieldLayout = tUniqueFieldLayout & ", " & pkFields(i)
            End If
        Next

        Return tUniqueFieldLayout
    End Function


    ''' <summary>
    ''' Builds only the SET list and WHERE tail of an UPDATE, without the table name. Each chosen
    ''' column becomes HEX(AES_ENCRYPT(col, key)) under the fixed key literal, and the result is
    ''' True when any column was chosen.
    ''' </summary>
    Public Function encryptFieldExist(tCon As Odbc.OdbcConnection,
                                      dbName As String,
                                      tblName As String,
                                      ByRef updateStr As String) As Boolean
        Dim tQuery As String
        Dim tTableName As String = dbName & "." & tblName
        Dim tField As String
        Dim tDt As DataTable
        Dim tCheckNeeded As Boolean
        Dim tHasResult As Boolean = False
        ' updateStr is cleared first, so a False result always leaves it empty.
        updateStr = ""

        tQuery = " SHOW FIELDS FROM " & tTableName & " "
        tDt = DB_SELECT(tCon, tQuery, dbName)

        If tDt.Rows.Count = 0 Then
            tDt = Nothing
            Return False
        End If

        Dim whereStatements As List(Of String) = New List(Of String)

        For Each Row As DataRow In tDt.Rows
            tField = Trim(Row.Item("Field") & "")
            tCheckNeeded = False

            ' Like with "*" tests for a substring, and UCase makes the test case-insensitive.
            ' JUMIN columns are left out only for table I020.
            If ((UCase(tField) Like "*JUMIN*") And (UCase(tblName) <> "I020")) Or
                UCase(tField) Like "*CARDNO*" Or
                UCase(tField) Like "*TRACKDATA*" Or
                UCase(tField) Like "*SINBUNNUM*" Then
                Select Case UCase(tblName)
                    Case "WJ", "WJLOG", "BH", "BHLOG", "SW", "IT", "ITLOG",
                         "EXAMPAT", "EXAMLIST", "LTCDRGLIST", "PNELIST", "SEPLIST",
                         "NMSGDIS", "NMESSAGE2", "NMESSAGE4", "NMESSAGE4IN", "PIINFORMATION",
                         "CASH", "CASHLOG", "CARD", "CARDLOG", "PHAMCHART", "PHAMIN",
                         "F0503", "F0602", "H0603", "M0503", "ILBAN", "ENGJINDAN", "SANGHEI",
                         "JNBYONGSA", "JNSAMANG", "JANG", "HILBAN", "JANGJINDAN", "GNROJINDAN",
                         "SOGOEN", "JGSOGOEN", "IBWHAKIN", "JNWHAKIN", "SUSUL", "BORN", "JANGSU",
                         "REQUEST", "URCLIENT", "ADOPT", "RECRUIT", "PAYADDED", "PAYSUBMIT",
                         "YYREQUEST", "PATIENTCHECKLIST"
                        ' Inside the listed tables, the two CLIENTJUMIN columns named here are the
                        ' only matching columns left unencrypted.
                        Select Case UCase(tField)
                            Case "MSG2_CLIENTJUMIN", "MSG4_CLIENTJUMIN"
                                tCheckNeeded = False
                            Case Else
                                tCheckNeeded = True
                        End Select
                    Case Else
                        ' Other tables qualify by prefix. "JR202301" matches on two letters, while
                        ' "CJR202301" fails the two-letter test on "CJ" and matches on "CJR".
                        Select Case UCase(Left(tblName, 2))
                            Case "SN"
                                tCheckNeeded = True
                            Case "JR", "JN", "GI"
                                tCheckNeeded = True
                            Case Else
                                Select Case UCase(Left(tblName, 3))
                                    Case "CJR", "CJN"
                                        tCheckNeeded = True
                                End Select
                        End Select
                End Select
            End If

            If tCheckNeeded = True Then
                whereStatements.Add(tField)

                If Trim(updateStr) = "" Then
                    updateStr = tField & " = HEX(AES_ENCRYPT(" & tField & ", 'YOUR_ENCRYPTION_KEY')) "
                Else
                    updateStr = updateStr & ", " & tField & " = HEX(AES_ENCRYPT(" & tField & ", 'YOUR_ENCRYPTION_KEY')) "
                End If

                tHasResult = True
            End If

        Next

        ' AES_ENCRYPT pads to 16-byte blocks, so its hex output is at least 32 characters. The
        ' WHERE clause skips rows that already look converted, e.g. "jumin = ... , cardno = ...
        ' WHERE  LENGTH(jumin) < 32  AND  LENGTH(cardno) < 32 ". With AND, a row is updated only
        ' when every chosen column is short, and a NULL column gives a NULL LENGTH, so that row is
        ' skipped too.
        If tHasResult = True Then
            updateStr = updateStr & " WHERE "
            For zz As Integer = 0 To whereStatements.Count - 1
                updateStr = updateStr & " LENGTH(" & whereStatements(zz) & ") < 32 "
                If zz < (whereStatements.Count - 1) Then updateStr = updateStr & " AND "
            Next
        End If
        tDt = Nothing

        Return tHasResult
    End Function


    ''' <summary>
    ''' Returns the select list for the source table, with matching sensitive columns wrapped by
    ''' Decryptsql. By reference, keyFields gets the primary-key entries in that same wrapped form
    ''' joined by ",". keySelectFields gets the raw primary-key names joined by ", ", and
    ''' InfileQuery gets every raw column name in table order.
    ''' </summary>
    Public Function columnLayoutSeek(tCon As Odbc.OdbcConnection,
                                     dbName As String,
                                     tblName As String,
                                     Optional ByRef keyFields As String = "",
                                     Optional ByRef keySelectFields As String = "",
                                     Optional ByRef InfileQuery As String = "") As String
        Dim tColumnLayout As String = ""
        Dim tQuery As String

        Dim tTableName As String = dbName & "." & tblName

        ' InfileQuery is always cleared and keyFields is cleared only when fields exist.
        ' keySelectFields is never cleared, so callers must pass it empty or new names are
        ' appended to its old content.
        InfileQuery = ""

        tQuery = " SHOW FIELDS FROM " & tTableName & " "

        Dim tDt As DataTable
        tDt = DB_SELECT(tCon, tQuery, dbName)

        Dim tSelectField, tFieldLayout As String

        ' A table with no fields returns "" and leaves keyFields as it was passed.
        If tDt.Rows.Count = 0 Then
            tDt = Nothing
            Return ""
        Else
            keyFields = ""
            Dim tInfileQuery As List(Of String) = New List(Of String)
            For Each Row As DataRow In tDt.Rows
                tInfileQuery.Add(Trim(Row.Item("Field") & ""))
                tSelectField = Trim(Row.Item("Field") & "")
                tFieldLayout = tSelectField
                If ((UCase(tFieldLayout) Like "*JUMIN*") And (UCase(tblName) <> "I020")) Or
                    UCase(tFieldLayout) Like "*CARDNO*" Or
                    UCase(tFieldLayout) Like "*TRACKDATA*" Or
                    UCase(tFieldLayout) Like "*SINBUNNUM*" Then
                    tFieldLayout = Decryptsql(tFieldLayout, tFieldLayout)
                End If

                If Trim(tColumnLayout) = "" Then
                    tColumnLayout = tFieldLayout
                Else
                    tColumnLayout = tColumnLayout & ", " & tFieldLayout
                End If

                ' Only columns whose SHOW FIELDS Key value is "PRI" are added to the two key
                ' lists.
                If UCase(Trim(Row.Item("Key") & "")) = "PRI" Then
                    If keyFields = "" Then
                        keyFields = tFieldLayout
                    Else
                        keyFields = keyFields & "," & tFieldLayout
                    End If

                    If keySelectFields = "" Then
                        keySelectFields = tSelectField
                    Else
                        keySelectFields = keySelectFields & ", " & tSelectField
                    End If
                End If

            Next
            tDt = Nothing
            InfileQuery = Join(tInfileQuery.ToArray, ", ")
        End If

        Return tColumnLayout
    End Function
End Module
