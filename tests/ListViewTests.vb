' The editable list view as the program's forms use it (the edit dialogs' locked rows and Ctrl+S are
' tried in CompositionTests).
Public Class ListViewTests

    <Fact>
    Public Sub AnEditCommitsToTheCellAndRaisesEditBoxChangedOnce()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Dim Count As Integer = 0
                   ' Counts EditBoxChanged raises during one edit. The handler is removed in
                   ' Finally so later tests do not run it.
                   Dim Counter As EventHandler = Sub(s, e) Count += 1
                   AddHandler lv.EditBoxChanged, Counter
                   Try
                       Jobs.TypeInCell(lv, LvCols.Samenstelling_AantalIngesteld, "2")
                       ' Ends edit mode explicitly so the value is committed. Typing plus this
                       ' commit must raise the event only once.
                       lv.DeactivateEditMode()
                   Finally
                       RemoveHandler lv.EditBoxChanged, Counter
                   End Try
                   Assert.Equal(1, Count)
                   ' Both the cell text and the in-memory row (index 1 for the first row) must
                   ' carry the new count.
                   Assert.Equal("2", lv.Items(0).SubItems(LvCols.Samenstelling_AantalIngesteld).Text)
                   Assert.Equal(2.0, InMem_Samenstelling(1).Aantal)
               End Sub)
    End Sub

    <Fact>
    Public Sub ANoEditColumnRefusesTheEditor()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   ' The description column cannot be edited, so the list stays out of edit mode,
                   ' but the requested column is still recorded as the edit column.
                   lv.ActivateEditMode(LvCols.Samenstelling_Omschrijving)
                   Assert.False(lv.IsInEditMode)
                   Assert.Equal(LvCols.Samenstelling_Omschrijving, lv.GetEditBoxSubItemIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub EnterAndUpDownMoveTheEditToAnotherRow()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.AddProduct("103")
                   ' Row 0 is selected first. After the entry the selection is on row 1 with the
                   ' editor still open, so Enter moved the edit down.
                   lv.ItemSelectAndFocus(0)
                   Jobs.TypeInCell(lv, LvCols.Samenstelling_HoeveelheidIngesteld, "50")
                   Assert.Equal(1, lv.SelectedItems(0).Index)
                   Assert.True(lv.IsInEditMode)
                   ' Up and Down in the editor move the selection and keep the same column open
                   ' for editing.
                   Jobs.Press(lv.Controls.OfType(Of TextBox).First, Keys.Up)
                   Assert.Equal(0, lv.SelectedItems(0).Index)
                   Jobs.Press(lv.Controls.OfType(Of TextBox).First, Keys.Down)
                   Assert.Equal(1, lv.SelectedItems(0).Index)
                   Assert.Equal(LvCols.Samenstelling_HoeveelheidIngesteld, lv.GetEditBoxSubItemIndex)
               End Sub)
    End Sub

    ' The user drags the list's sideways scroll bar (Mono's list keeps it in h_scroll); the open box moves with its
    ' cell, so a click on the box's place is a click on the edited cell.
    <Fact>
    Public Sub TheEditBoxFollowsItsCellWhenTheListScrollsSideways()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   lv.ActivateEditMode(LvCols.Samenstelling_HoeveelheidIngesteld)
                   Dim Box As TextBox = lv.Controls.OfType(Of TextBox).First
                   ' The horizontal bar is reached through a private field. Setting its Value
                   ' scrolls the list as a drag would.
                   Dim Bar = CType(GetType(ListView).GetField("h_scroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lv), ScrollBar)
                   Bar.Value = 400
                   ' Pumps messages so the scroll and the box's move take effect before the hit
                   ' test.
                   Ui.Pump()
                   Dim Hit = lv.HitTest(Box.Left + 1, Box.Top + 1)
                   ' A point just inside the box's corner must hit sub-item 4, the edited cell.
                   Assert.Equal(4, Hit.Item.SubItems.IndexOf(Hit.SubItem))
               End Sub)
    End Sub

    ' frm_Configuratie: the value written on Enter goes to config.ini, Ctrl+S closes the window.
    <Fact>
    Public Sub ConfigurationEditWritesTheIniAndCtrlSCloses()
        Ui.Run(Sub()
                   Dim Closed As Boolean = False
                   Ui.DialogHandler = Sub(d)
                                          Dim lv = CType(d, frm_Configuratie).uctl_lv_Config
                                          ' The row is matched on the key in its second column,
                                          ' and column 3 holds the value.
                                          lv.ItemSelectAndFocus(lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "LeftMargin").Index)
                                          Jobs.TypeInCell(lv, 3, "33")
                                          Jobs.Press(lv, Keys.Control Or Keys.S)
                                          ' Checked inside the handler right after Ctrl+S; a
                                          ' hidden dialog means the form closed.
                                          Closed = Not d.Visible
                                      End Sub
                   TORVIBEX.My.MyProject.Forms.frm_Start.tool_settings.PerformClick()
                   Assert.True(Closed)
                   ' Read back from the file itself, in the Printing section.
                   Assert.Equal(33, New IniFile("config.ini").GetInteger("Printing", "LeftMargin", 0))
               End Sub)
    End Sub

End Class
