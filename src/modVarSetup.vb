''' <summary>
''' The settings shared by the whole program: BaseTextSetting fills them from SuClient.ini and
''' MysqlConnect from the cs2002.setup rows.
''' </summary>
Module modVarSetup
    Public Structure SuRec
        Dim UserDir As String       ' Mysql 서버
        Dim DBDir As String         ' 기본 DB (cs2002)
        Dim DBEtc As String
        Dim Setup248 As String      ' Mysql 포트
        Dim GdiskDir As String      ' setup 021
        Dim DiskDir As String       ' setup 022
        Dim MisDir As String        ' setup 023
        Dim JinryoDir As String     ' setup 027
        Dim Setup38 As String       ' setup 025
        Dim Setup39 As String       ' setup 026
        Dim Setup237 As String      ' setup 171 (Y: 개인정보 암호화)
    End Structure

    Public WSREC As SuRec
End Module
