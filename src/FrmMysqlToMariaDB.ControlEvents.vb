' Handles this form's control events: closing the form, raising the shared ConvStop flag, opening
' the path typed in txtPath, and searching the grid's third column with wrap-around. A click on
' the first column's header checks or unchecks every row, using the header cell's Tag to remember
' which was done last. Two groups of checkboxes, Kicho with four children and EMR with two, are
' kept in step with their master box. Focus checks decide which handler reacts, so a change the
' code makes does not set off another handler.
Option Explicit On

Partial Public Class FrmMysqlToMariaDB
    Inherits System.Windows.Forms.Form

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Dispose()
    End Sub

    Private Sub dgv_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgv.ColumnHeaderMouseClick
        ' Writes the same Boolean into column 0 of every row.
        Dim SetAllCheck = Sub(inEnabled As Boolean)
                              With dgv
                                  For ii As Integer = 0 To .RowCount - 1
                                      .Rows(ii).Cells(0).Value = inEnabled
                                  Next
                              End With
                          End Sub

        ' Acts only on a header click on column 0 with at least one row. An empty Tag means this
        ' click unchecks all rows and stores "1". "1" means this click checks all rows and clears
        ' the Tag, so clicks alternate.
        If e.RowIndex = -1 AndAlso e.ColumnIndex = 0 AndAlso dgv.RowCount <> 0 Then
            ' Moves the current cell out of the check column so an open checkbox edit ends before
            ' every value there is rewritten.
            dgv.CurrentCell = dgv.Rows(dgv.CurrentCell.RowIndex).Cells(1)
            If Trim(dgv.Columns(0).HeaderCell.Tag & "") = "" Then
                dgv.Columns(0).HeaderCell.Tag = "1"
                SetAllCheck(False)
                Exit Sub
            End If
            dgv.Columns(0).HeaderCell.Tag = ""
            SetAllCheck(True)
        End If
    End Sub

    Private Sub chkKicho_CheckedChanged(sender As Object, e As EventArgs) Handles chkKicho.CheckedChanged
        ' Unchecking clears the children only when the master itself has focus, that is, when the
        ' user clicked it. When a child handler unchecks the master in code, the other children
        ' keep their state.
        If chkKicho.Checked = True Then
            chkKicho0.Checked = True
            chkKicho1.Checked = True
            chkKicho2.Checked = True
            chkKicho3.Checked = True
        Else
            If chkKicho.Focused = True Then
                chkKicho0.Checked = False
                chkKicho1.Checked = False
                chkKicho2.Checked = False
                chkKicho3.Checked = False
            End If
        End If
    End Sub

    Private Sub chkEMR_CheckedChanged(sender As Object, e As EventArgs) Handles chkEMR.CheckedChanged
        If chkEMR.Checked = True Then
            chkEMR0.Checked = True
            chkEMR1.Checked = True
        Else
            If chkEMR.Focused = True Then
                chkEMR0.Checked = False
                chkEMR1.Checked = False
            End If
        End If
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        ' Only sets the shared flag; nothing here halts running work.
        ConvStop = True
    End Sub

    Private Sub chkKicho0_CheckedChanged(sender As Object, e As EventArgs) Handles chkKicho0.CheckedChanged, chkKicho1.CheckedChanged, chkKicho2.CheckedChanged, chkKicho3.CheckedChanged
        Dim args = {chkKicho0.Checked, chkKicho1.Checked, chkKicho2.Checked, chkKicho3.Checked}
        ' Children set in code by the master handler are not focused, so they return here. Without
        ' this check, the first child set while the others were still unchecked would clear the
        ' master again.
        If sender.Focused = False Then     '오류방지
            Exit Sub
        End If

        ' Any unchecked child clears the master. Checking the last child does not re-check it.
        If Array.IndexOf(args, False) > -1 Then
            chkKicho.Checked = False
        End If
    End Sub

    Private Sub chkEMR0_CheckedChanged(sender As Object, e As EventArgs) Handles chkEMR0.CheckedChanged, chkEMR1.CheckedChanged
        Dim args = {chkEMR0.Checked, chkEMR1.Checked}
        If sender.Focused = False Then     '오류방지
            Exit Sub
        End If

        If Array.IndexOf(args, False) > -1 Then
            chkEMR.Checked = False
        End If
    End Sub

    Private Sub btnFolderOpen_Click(sender As Object, e As EventArgs) Handles btnFolderOpen.Click
        Try
            Dim tproc As New System.Diagnostics.Process
            ' The trimmed path is used as the process file name. Any failure to start is shown
            ' through Msg instead of being raised.
            tproc.StartInfo.FileName = Trim(txtPath.Text)
            tproc.Start()
        Catch ex As Exception
            Msg(ex.Message)
        End Try
    End Sub

    Private Sub txtTbl_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTbl.KeyDown
        If e.KeyCode = Keys.Return Then
            Dim insertText As String = Trim(txtTbl.Text)

            With dgv
                ' The search starts after the first selected row, or at row 0 when nothing is
                ' selected.
                Dim tRowStart As Integer = If(.SelectedRows.Count > 0, .SelectedRows.Item(0).Index + 1, 0)
                Dim bFind As Boolean = False
                ' At most two passes run: from the start row to the end, then from row 0. bFind is
                ' forced True after the first pass, so the loop ends even when nothing matches.
                ' Example: with 10 rows, row 7 selected and only row 2 matching, rows 8–9 fail and
                ' the second pass selects row 2.
                Do

                    For ii As Integer = tRowStart To dgv.RowCount - 1
                        ' Like treats the typed text as a pattern, so *, ?, # and [ act as
                        ' wildcards. Empty text matches every row.
                        If Trim(.Rows(ii).Cells(2).Value) Like "*" & insertText & "*" Then
                            dgv.FirstDisplayedScrollingRowIndex = ii
                            dgv.ClearSelection()
                            dgv.Rows(ii).Selected = True
                            bFind = True
                            Exit For
                        End If
                    Next
                    If bFind = True Then Exit Do
                    bFind = True
                    tRowStart = 0
                Loop

            End With


        End If
    End Sub


End Class
