''' <summary>The window's controls: stop, table search, tick all, the group boxes and exit.</summary>
Public Class ControlTests
    ''' <summary>
    ''' Stop is clicked while the third table is in progress, yet the assertions expect the first
    ''' four listed tables to be converted and removed from the list. The second convert then
    ''' finishes the rest, for eight target tables in all.
    ''' </summary>
    <Fact>
    Sub Stop_ends_the_conversion_after_the_current_table_and_the_next_convert_goes_on()
        ResetTarget()
        WithForm(Sub(form)
                     Search(form, form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3)
                     Dim all = Listed(form)
                     Dim clickStop As EventHandler = Sub(sender, e)
                                                         ' The label text containing " 3 / " is the cue to
                                                         ' press stop in the middle of the run rather than
                                                         ' before or after it.
                                                         If form.Lbl.Text.Contains(" 3 / ") Then form.btnStop.PerformClick()
                                                     End Sub
                     AddHandler form.Lbl.TextChanged, clickStop
                     form.btnConv.PerformClick()
                     ' The handler is removed before the second convert, so the resumed run is not
                     ' stopped again.
                     RemoveHandler form.Lbl.TextChanged, clickStop

                     Assert.Equal("일시정지", form.lblInfo.Text)
                     Assert.Empty(Messages)
                     ' Converted rows leave the grid, so after the stop the list holds every
                     ' original row except the first four.
                     Assert.Equal(all.Skip(4), Listed(form))
                     Assert.Equal({"bc", "doctor", "memo", "wj"}, From r As DataRow In Target("SHOW TABLES FROM cs2002").Rows Select CStr(r(0)))

                     ' The second click resumes with the remaining rows. Only this run reports the
                     ' completion message.
                     form.btnConv.PerformClick()
                     Assert.Equal({"모든 작업이 완료되었습니다.!!"}, Messages)
                     Assert.Empty(Listed(form))
                     Assert.Equal(8, Target("SHOW TABLES FROM cs2002").Rows.Count)
                 End Sub)
    End Sub

    <Fact>
    Sub Table_search_selects_the_next_matching_row_wrapping_to_the_top()
        WithForm(Sub(form)
                     Search(form, form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3)
                     Dim selected = Function(text As String)
                                        form.txtTbl.Text = text
                                        Raise(form.txtTbl, "OnKeyDown", New KeyEventArgs(Keys.Return))
                                        Return CStr(form.dgv.SelectedRows(0).Cells(2).Value)
                                    End Function
                     ' The array is built left to right. A second "ch2025" moves on from ch202511
                     ' to ch202512, the third wraps back to ch202511, and a text with no match
                     ' leaves the selection unchanged.
                     Assert.Equal({"ch202511", "ch202512", "ch202511", "ch202511"},
                                  {selected("ch2025"), selected("ch2025"), selected("ch2025"), selected("nothing")})
                     Assert.Equal(1, form.dgv.SelectedRows.Count)
                 End Sub)
    End Sub

    <Fact>
    Sub A_click_on_the_tick_header_unticks_then_ticks_every_row()
        WithForm(Sub(form)
                     Search(form, form.chkKicho0, form.chkKicho1, form.chkKicho2, form.chkKicho3)
                     Dim rows = form.dgv.RowCount
                     ' Row index -1 marks the header of column 0, the tick column.
                     Dim headerClick = New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                     Raise(form.dgv, "OnColumnHeaderMouseClick", headerClick)
                     ' Rows start ticked after a search, so the first header click unticks all of
                     ' them and the second ticks them all again.
                     Assert.Equal(rows, Listed(form, ticked:=False).Count)
                     Raise(form.dgv, "OnColumnHeaderMouseClick", headerClick)
                     Assert.Equal(rows, Listed(form).Count)
                 End Sub)
    End Sub

    <Fact>
    Sub The_group_boxes_tick_their_parts_and_a_part_unticked_by_hand_unticks_the_group()
        WithForm(Sub(form)
                     ' Each box is focused before its click is raised, as a click by hand would
                     ' leave it.
                     Dim click = Sub(box As CheckBox)
                                     box.Focus()
                                     Raise(box, "OnClick", EventArgs.Empty)
                                 End Sub
                     Dim states = Function() {form.chkKicho.Checked, form.chkKicho0.Checked, form.chkKicho1.Checked, form.chkKicho2.Checked,
                                              form.chkKicho3.Checked, form.chkEMR.Checked, form.chkEMR0.Checked, form.chkEMR1.Checked}
                     click(form.chkKicho)
                     click(form.chkEMR)
                     Assert.Equal({True, True, True, True, True, True, True, True}, states())
                     click(form.chkKicho2)
                     click(form.chkEMR1)
                     ' Unticking one part unticks its group box but leaves the other parts ticked.
                     Assert.Equal({False, True, True, False, True, False, True, False}, states())
                     click(form.chkKicho2)
                     ' Ticking the part again does not tick the group back.
                     Assert.False(form.chkKicho.Checked)
                     click(form.chkKicho)
                     click(form.chkKicho)
                     ' Two clicks on the group box tick every Kicho part and then untick them. The
                     ' EMR boxes keep their state.
                     Assert.Equal({False, False, False, False, False, False, True, False}, states())
                 End Sub)
    End Sub

    <Fact>
    Sub Exit_closes_the_window()
        WithForm(Sub(form)
                     form.btnExit.PerformClick()
                     Assert.True(form.IsDisposed)
                 End Sub)
    End Sub
End Class
