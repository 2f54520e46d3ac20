' Holds shared helpers: reading a key from an INI file through the Win32 API, and running queries
' or commands over ODBC or MySQL connections. Each query helper first switches the connection to
' the requested database, WSREC.DBDir when none is given. Text helpers strip NUL characters and
' turn single quotes into backticks. Other helpers resolve a host to its first IPv4 address and
' show message boxes with an icon that depends on the buttons. Decryptsql builds a column
' expression that is wrapped in DECODE when setting WSREC.Setup237 is "Y".
Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports System.Text

Module modCommon
    ''' <summary>
    ''' Copies the value into the buffer up to nSize characters and returns lpDefault when the
    ''' section or key is missing.
    ''' </summary>
    Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String,
    ByVal lpKeyName As String,
    ByVal lpDefault As String,
    ByVal lpReturnedString As System.Text.StringBuilder,
    ByVal nSize As Integer,
    ByVal lpFileName As String) As Integer

    Friend Con As New Odbc.OdbcConnection

    Friend Function SuClientReadToString(KeyName As String, iniPath As String) As String
        ' Values longer than the 80-character buffer are cut short.
        Dim sBuilder As New StringBuilder(80)

        ' Reads section "0002" of SuClient.ini in the startup folder. A missing key returns the
        ' single-space default, which the RTrim after GetStr turns into "".
        GetPrivateProfileString("0002", KeyName, " ", sBuilder, sBuilder.Capacity, Application.StartupPath & "\SuClient.ini")
        SuClientReadToString = RTrim(GetStr(sBuilder.ToString, 0))
    End Function

#Region "Odbc"

    ''' <summary>
    ''' Fills a DataTable from tCon. The database is switched only when the names differ ignoring
    ''' case, and the switch stays on the connection for later callers. ChangeDatabase needs an open
    ''' connection. The timeout of 14400 seconds is four hours.
    ''' </summary>
    Function DB_SELECT(tCon As Odbc.OdbcConnection, SQuery As String, Optional DBNm As String = "") As DataTable

        Dim tDa As New Odbc.OdbcDataAdapter
        Dim tCmd As New Odbc.OdbcCommand
        Dim dt As New DataTable
        tCmd.CommandTimeout = 14400

        If Trim(DBNm) = "" Then DBNm = WSREC.DBDir
        tCmd.Connection = tCon


        If UCase(tCon.Database) <> UCase(DBNm) Then tCon.ChangeDatabase(DBNm)
        tCmd.CommandText = SQuery
        tDa.SelectCommand = tCmd
        tDa.Fill(dt)

        Return dt

    End Function

    ''' <summary>
    ''' Same database and timeout rules as DB_SELECT, but runs the text with ExecuteNonQuery and
    ''' returns nothing.
    ''' </summary>
    Sub DB_EXECUTE(tCon As Odbc.OdbcConnection, SQuery As String, Optional DBNm As String = "")

        Dim tCmd As New Odbc.OdbcCommand
        tCmd.CommandTimeout = 14400

        If Trim(DBNm) = "" Then DBNm = WSREC.DBDir
        tCmd.Connection = tCon

        If UCase(tCon.Database) <> UCase(DBNm) Then tCon.ChangeDatabase(DBNm)
        tCmd.CommandText = SQuery
        tCmd.ExecuteNonQuery()

    End Sub
#End Region

#Region "MySQLDataBase"
    ''' <summary>
    ''' The MySqlConnection counterpart of DB_SELECT, with the same defaulting and database-switch
    ''' rules.
    ''' </summary>
    Function My_SELECT(tCon As MySqlConnection, SQuery As String, Optional DBNm As String = "") As DataTable

        Dim tDa As New MySqlDataAdapter
        Dim tCmd As New MySqlCommand
        Dim dt As New DataTable
        tCmd.CommandTimeout = 14400

        If Trim(DBNm) = "" Then DBNm = WSREC.DBDir
        tCmd.Connection = tCon


        If UCase(tCon.Database) <> UCase(DBNm) Then tCon.ChangeDatabase(DBNm)
        tCmd.CommandText = SQuery
        tDa.SelectCommand = tCmd
        tDa.Fill(dt)

        Return dt

    End Function

    ''' <summary>
    ''' The MySqlConnection counterpart of DB_EXECUTE.
    ''' </summary>
    Sub My_EXECUTE(tCon As MySqlConnection, SQuery As String, Optional DBNm As String = "")

        Dim tCmd As New MySqlCommand
        tCmd.CommandTimeout = 14400

        If Trim(DBNm) = "" Then DBNm = WSREC.DBDir
        tCmd.Connection = tCon

        If UCase(tCon.Database) <> UCase(DBNm) Then tCon.ChangeDatabase(DBNm)
        tCmd.CommandText = SQuery
        tCmd.ExecuteNonQuery()

    End Sub

#End Region

    ''' <summary>
    ''' Copies the first StrSize characters, or all of them when StrSize is 0. NULs are dropped and
    ''' ' becomes `, so the result cannot close a single-quoted SQL literal early. Example: "ab'c"
    ''' &amp; Chr(0) &amp; "d" gives "ab`cd", and with StrSize 3 it gives "ab`".
    ''' </summary>
    Function GetStr(Myung As String, Optional StrSize As Integer = 0) As String
        Dim ii As Integer = 0
        Dim tMyung As String = ""
        Dim uMyung As String = ""
        If StrSize = 0 Then StrSize = Len(Myung)
        If Myung = "" Then
            GetStr = ""
            Exit Function
        End If

        For ii = 1 To StrSize
            tMyung = Mid(Myung, ii, 1)
            If Asc(tMyung) = 0 Then
                tMyung = ""
            Else
                If tMyung = "'" Then tMyung = "`"
            End If

            uMyung = uMyung & tMyung
        Next

        GetStr = uMyung
    End Function

    ''' <summary>
    ''' True when the file FileName exists.
    ''' </summary>
    Function Exists(FileName As String) As Boolean
        Exists = System.IO.File.Exists(FileName)
    End Function

    Public Function ComputerIPSeek(nComputer As String) As String
        ' A name that cannot be resolved throws out of this function.
        Dim getHost As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(nComputer)

        If Not IsNothing(getHost) Then
            ' Keeps only IPv4 addresses. If none remain, the index 0 read below throws.
            getHost.AddressList = Array.FindAll(Of System.Net.IPAddress)(getHost.AddressList, Function(ByVal n As System.Net.IPAddress) n.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork)
        End If
        ComputerIPSeek = getHost.AddressList(0).ToString
    End Function

    '====================================================================================
    ' 기본메세지 출력
    '------------------------------------------------------------------------------------
    ' Text= 내용
    ' MsgBtn = OK  버튼
    ' Default_Selected_BtnIndex = 첫번째 버튼이 디폴트
    ' MsgCaption = Caption 문구
    '====================================================================================
    Public Function Msg(Text As String, Optional MsgBtn As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK, Optional Default_Selected_BtnIndex As Integer = 1, Optional MsgCaption As String = "") As System.Windows.Forms.DialogResult
        Dim DefaultBtn As System.Windows.Forms.MessageBoxDefaultButton
        Dim MsgIcon As System.Windows.Forms.MessageBoxIcon

        '아이콘 선택
        If IsDBNull(Text) Then Text = ""

        ' Button sets not listed here leave the icon at its default of None.
        Select Case MsgBtn
            Case MessageBoxButtons.YesNo, MessageBoxButtons.OKCancel, MessageBoxButtons.YesNoCancel
                MsgIcon = MessageBoxIcon.Question        '물음표
            Case MessageBoxButtons.OK
                MsgIcon = MessageBoxIcon.Information
            Case System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore
                MsgIcon = System.Windows.Forms.MessageBoxIcon.None

        End Select

        '디폴트 버튼 선택
        Select Case Default_Selected_BtnIndex
            ' Example: Msg("Delete?", MessageBoxButtons.YesNo, 2) shows a question icon with No
            ' preselected.
            Case 2
                DefaultBtn = MessageBoxDefaultButton.Button2
            Case 3
                DefaultBtn = MessageBoxDefaultButton.Button3
            Case Else
                DefaultBtn = MessageBoxDefaultButton.Button1
        End Select

        '캡션 문구
        If MsgCaption = "" Then MsgCaption = "샘 플 시 스 템 (주)"

        Msg = MessageBox.Show(Text, MsgCaption, MsgBtn, MsgIcon, DefaultBtn)
    End Function

    '--------------------------------------------------------------------------------
    ' 숨김해제처리
    '--------------------------------------------------------------------------------
    Public Function Decryptsql(decodStr As String, Optional Aliasname As String = "") As String
        Dim tResult As String = ""
        Dim passW As String = "YOUR_DECODE_PASSWORD"

        ' The comparison ignores case because of UCase. Example: Decryptsql("col", "c") gives "col
        ' AS c " when the setting is off, and DECODE(col, key) AS c when it is on.
        Select Case UCase(WSREC.Setup237)
            Case "Y"
                tResult = "DECODE(" & decodStr & ", '" & passW & "') "
            Case Else
                tResult = decodStr
        End Select

        If Trim(Aliasname) <> "" Then tResult = tResult & " AS " & Aliasname & " "

        Decryptsql = tResult
    End Function


End Module
