Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the real form on one UI thread, as the program shows it, closing each message box it
''' opens and keeping the box's text in Messages. Reads and writes both servers for the tests.
''' </summary>
Friend Module FormDriver
    Friend ReadOnly Messages As New List(Of String)
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Threading.Thread = StartUiThread()

    Private Function StartUiThread() As Threading.Thread
        Dim t As New Threading.Thread(
            Sub()
                Dim closer As New Timer With {.Interval = 50}
                AddHandler closer.Tick, AddressOf CloseMessageBoxes
                closer.Start()
                For Each item In Work.GetConsumingEnumerable()
                    item()
                Next
            End Sub)
        t.IsBackground = True
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.Close()
            End If
        Next
    End Sub

    ''' <summary>Opens the form (Load connects to the source), runs test on it, then closes it.</summary>
    Sub WithForm(test As Action(Of FrmMysqlToMariaDB))
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New Threading.ManualResetEventSlim
            Work.Add(Sub()
                         Messages.Clear()
                         Try
                             Using form As New FrmMysqlToMariaDB
                                 form.Show()
                                 Application.DoEvents()
                                 test(form)
                             End Using
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                         done.Set()
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("the form did not finish")
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Raises a protected On... method of a control, as a user's click or key does.</summary>
    Sub Raise(control As Control, method As String, e As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>Ticks exactly the given category boxes.</summary>
    Sub Tick(form As FrmMysqlToMariaDB, ParamArray boxes As CheckBox())
        For Each box In {form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3, form.chkJinryo, form.chkChung,
                         form.chkEMR0, form.chkEMR1, form.chkGum, form.chkERP}
            box.Checked = boxes.Contains(box)
        Next
    End Sub

    ''' <summary>Ticks exactly the given category boxes and clicks 조회.</summary>
    Sub Search(form As FrmMysqlToMariaDB, ParamArray boxes As CheckBox())
        Tick(form, boxes)
        form.btnSearch.PerformClick()
    End Sub

    ''' <summary>The grid as the user reads it: "database.table count saup index", ticked rows only.</summary>
    Function Listed(form As FrmMysqlToMariaDB, Optional ticked As Boolean = True) As List(Of String)
        Return (From r As DataGridViewRow In form.dgv.Rows
                Where CBool(r.Cells(0).Value) = ticked
                Select $"{r.Cells(1).Value}.{r.Cells(2).Value} {r.Cells(3).Value} {r.Cells(4).Value} {r.Cells(5).Value}").ToList()
    End Function

    Function Target(sql As String) As DataTable
        Return Query(3106, "root", sql)
    End Function

    Function Source(sql As String) As DataTable
        Return Query(3306, "csuser", sql)
    End Function

    Private Function Query(port As Integer, user As String, sql As String) As DataTable
        Using con As New MySqlConnection($"SERVER=127.0.0.1;PORT={port};UID={user};PWD=YOUR_PASSWORD;CHARSET=utf8mb4")
            Dim result As New DataTable
            Call New MySqlDataAdapter(sql, con).Fill(result)
            Return result
        End Using
    End Function

    ''' <summary>Drops every database the conversions made in the target.</summary>
    Sub ResetTarget()
        For Each db As DataRow In Target("SHOW DATABASES").Rows
            If Not {"information_schema", "mysql", "performance_schema", "sys"}.Contains(CStr(db(0))) Then Target($"DROP DATABASE `{db(0)}`")
        Next
    End Sub

    Function Rows(table As String) As List(Of String)
        Return (From r As DataRow In Target($"SELECT * FROM {table} ORDER BY 1, 2").Rows
                Select String.Join("|", r.ItemArray)).ToList()
    End Function
End Module
