''' <summary>The window opens, reads SuClient.ini or its defaults, and connects to the source.</summary>
Public Class StartTests
    ''' <summary>
    ''' This is the settings file the form reads at start-up, next to the executable. The tests
    ''' write it and then delete it.
    ''' </summary>
    Private ReadOnly IniFile As String = IO.Path.Combine(Application.StartupPath, "SuClient.ini")

    Private Sub WriteIni(server As String, port As String)
        ' Writes section [0002] with key 02 for the server and key 106 for the port, in the form
        ' the form reads.
        IO.File.WriteAllText(IniFile, $"[0002]{vbCrLf}02 = {server}{vbCrLf}106={port}{vbCrLf}")
    End Sub

    <Fact>
    Sub Start_fills_the_fields_from_the_ini_or_the_defaults_then_the_unit_combo_and_the_start_date()
        Try
            WithForm(Sub(form)
                         ' With no settings file, the fields fall back to their defaults, and the
                         ' connect still fills the unit combo with three items.
                         Assert.Equal({"LOCALHOST", "csuser", "3306", "LOCALHOST", "root", "3106"},
                                      {form.txtSServer.Text, form.txtSUID.Text, form.txtSPort.Text, form.txtRServer.Text, form.txtRUID.Text, form.txtRPort.Text})
                         Assert.Equal(3, form.cmbSaup.Items.Count)
                     End Sub)
            WriteIni("127.0.0.1", "3306")
            WithForm(Sub(form)
                         ' The settings server is used for both the source and the target. The
                         ' target port keeps its default.
                         Assert.Equal({"127.0.0.1", "3306", "127.0.0.1"}, {form.txtSServer.Text, form.txtSPort.Text, form.txtRServer.Text})
                         Assert.Equal({"00 전체사업자", "01 사업자", "02 사업자"}, form.cmbSaup.Items.Cast(Of String))
                         Assert.Equal("00 전체사업자", form.cmbSaup.Text)
                         ' wj_fymd 17000101 is skipped, 20251103 is the earliest usable date
                         Assert.Equal(New Date(2025, 11, 3), form.dtpSymd.Value.Date)
                         ' The end date defaults to today.
                         Assert.Equal(Date.Today, form.dtpEymd.Value.Date)
                         Assert.Empty(Messages)
                     End Sub)
        Finally
            IO.File.Delete(IniFile)
        End Try
    End Sub

    <Fact>
    Sub Start_without_the_source_or_its_setup_rows_still_opens_and_says_so()
        Try
            ' Port 3399 makes the start-up connect fail. The form still opens, shows one failure
            ' box and leaves the combo empty.
            WriteIni("127.0.0.1", "3399")
            WithForm(Sub(form)
                         Assert.True(form.Visible)
                         Assert.Equal({"Mysql ODBC 3.51 연결 실패"}, Messages)
                         Assert.Equal(0, form.cmbSaup.Items.Count)
                     End Sub)
            IO.File.Delete(IniFile)
            ' Renaming the su_kwamok '00' rows hides the setup rows that the start-up looks for,
            ' so the form asks the user to check the server settings.
            Source("UPDATE cs2002.setup SET su_kwamok = '99' WHERE su_kwamok = '00'")
            WithForm(Sub(form)
                         Assert.Equal({"환경설정(서버)을 확인하세요."}, Messages)
                         Assert.Equal(0, form.cmbSaup.Items.Count)
                     End Sub)
        Finally
            ' Both the settings file and the setup rows are restored even when an assert fails.
            IO.File.Delete(IniFile)
            Source("UPDATE cs2002.setup SET su_kwamok = '00' WHERE su_kwamok = '99'")
        End Try
    End Sub
End Class
