' The composition and rules lists of the main form, their edit dialogs and the column calculator,
' driven through the handlers a user reaches on the sample database.
Public Class CompositionTests

    ''' <summary>Runs Trigger, which shows a modal dialog, and answers the dialog with Handler.</summary>
    Private Shared Sub WithDialog(ByVal Handler As Action(Of Form), ByVal Trigger As Action)
        ' The handler is registered before Trigger runs because a modal dialog does not return to
        ' the caller until it closes, so nothing placed after Trigger could reach it. Resetting
        ' DialogHandler afterwards keeps later dialogs in the same test from being answered by
        ' this handler.
        Ui.AnswerEach(Handler)
        Trigger()
        Ui.DialogHandler = Nothing
    End Sub

    ''' <summary>Answers Yes to the message boxes Action shows.</summary>
    Private Shared Sub Yes(ByVal Action As Action)
        ' Answer is set only for the duration of Action and cleared afterwards, so a message box
        ' shown later in the test is not answered Yes by accident.
        Ui.Answer = "Yes"
        Action()
        Ui.Answer = Nothing
    End Sub

    ''' <summary>Right mouse button down on a cell, then the menu item whose text starts with Text.</summary>
    Private Shared Sub MenuOnCell(ByVal lv As cls_ListViewEditable, ByVal row As Integer, ByVal col As Integer, ByVal Text As String)
        ' The row is selected first so that the context menu raised below acts on this row.
        lv.ItemSelectAndFocus(row)
        ' The point is placed 2 pixels inside the left edge of column col: the row's left edge
        ' plus the widths of every column before it. For example, with columns of width 40 and 60,
        ' col 2 gives Bounds.X + 2 + 100.
        Dim x As Integer = lv.Items(row).Bounds.X + 2
        For i As Integer = 0 To col - 1
            x += lv.Columns(i).Width
        Next
        ' A right-button mouse-down at that point lets the list build its context menu for the
        ' clicked cell before an item is picked from it.
        Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, x, lv.Items(row).Bounds.Y + 2, 0))
        ' First throws if no item text starts with Text, so a missing menu entry fails the test at
        ' this point rather than being silently skipped.
        lv.ContextMenu.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text.StartsWith(Text)).PerformClick()
    End Sub

    Private Shared Sub SelectCode(ByVal lv As cls_ListViewEditable, ByVal Code As String)
        ' NutrientsWritten is called before the search, so the list is read only after that call
        ' returns.
        Jobs.NutrientsWritten()
        ' Rows are matched on the code in sub-item 1. First throws when no row has the code, so an
        ' unknown code fails the test.
        lv.ItemSelectAndFocus(lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = Code).Index)
    End Sub

    Private Shared Function Codes(ByVal lv As ListView) As String()
        ' The codes come back in display order, which lets the move tests compare row order
        ' directly.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray
    End Function

    ''' <summary>The nutrients panel's input total for the selected composition rows (the panel button first).</summary>
    Private Shared Function Total(ByVal Nutrient As String) As Double
        ' Clicking tool_Samenstelling first makes the nutrients panel show input totals for the
        ' composition rows that are currently selected.
        Raise(TORVIBEX.My.MyProject.Forms.frm_Start.tool_Samenstelling, "OnClick", EventArgs.Empty)
        Jobs.NutrientsWritten()
        ' CDbl parses the displayed total text. First throws if the nutrient code is not in the
        ' panel.
        Return CDbl(TORVIBEX.My.MyProject.Forms.frm_Start.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text = Nutrient).SubItems(LvCols.Nutrienten_HoeveelheidInvoerTotaal).Text)
    End Function

    <Fact>
    Public Sub EnterInTheProductListAddsTheProduct()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   SelectCode(f.uctl_lv_producten, "103")
                   Jobs.Press(f.uctl_lv_producten, Keys.Enter)
                   ' Enter in the product list adds the selected product as the only composition
                   ' row.
                   Assert.Equal({"103"}, Codes(f.uctl_lv_Samenstelling))
                   ' InMem_Samenstelling is read from index 1 for the first list row, as in every
                   ' test here.
                   Assert.Equal("103", InMem_Samenstelling(1).ProductCode)
                   Assert.True(Werkblad.Gewijzigd)
               End Sub)
    End Sub

    <Fact>
    Public Sub SpaceAndTheJaNeeMenuSetTheActiefColumns()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   ' Gewijzigd is cleared after the setup, so the assertion below shows that the
                   ' Space toggle alone marked the worksheet as changed.
                   Werkblad.Gewijzigd = False
                   lv.SetNav(LvCols.Samenstelling_UseMin)
                   ' Space on the UseMin cell turns the newly added row's flag to Ja.
                   Jobs.Press(lv, Keys.Space)
                   Assert.Equal("Ja", lv.Items(0).SubItems(LvCols.Samenstelling_UseMin).Text)
                   Assert.True(InMem_Samenstelling(1).UseMin)
                   Assert.True(Werkblad.Gewijzigd)
                   ' The Ja/Nee context menu sets a flag on whichever cell was clicked,
                   ' independent of the column SetNav chose.
                   MenuOnCell(lv, 0, LvCols.Samenstelling_UseMax, "Ja")
                   Assert.True(InMem_Samenstelling(1).UseMax)
                   MenuOnCell(lv, 0, LvCols.Samenstelling_UseMin, "Nee")
                   Assert.False(InMem_Samenstelling(1).UseMin)
               End Sub)
    End Sub

    ' The row dialog: Enter opens it, Down skips the locked row, a locked row refuses the
    ' editor, Ctrl+S saves and closes.
    <Fact>
    Public Sub RowDialogOpenedWithEnterSavesWithCtrlS()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Werkblad.Gewijzigd = False
                   ' Both sentinels start opposite to the expected results, so the assertions fail
                   ' if the dialog handler never runs.
                   Dim Row As Integer = -1
                   Dim LockedRowEdits As Boolean = True
                   WithDialog(Sub(d)
                                               Dim lv = CType(d, frm_Samenstelling_Wijzigen).Lv_Samenstelling_Vertical
                                               ' Row 5 of the vertical list is locked, so
                                               ' ActivateEditMode must leave IsInEditMode False
                                               ' there.
                                               lv.ItemSelectAndFocus(5)
                                               lv.ActivateEditMode(2)
                                               LockedRowEdits = lv.IsInEditMode
                                               lv.ItemSelectAndFocus(4)
                                               ' Row 4 holds HoeveelheidIngesteld. Column 2 is the
                                               ' editable value column, the same sub-item read for
                                               ' row 11 below.
                                               lv.ActivateEditMode(2)
                                               lv.Controls.OfType(Of TextBox).First.Text = "150"
                                               ' Down from the editor moves past the locked row 5
                                               ' and lands on 6, which the assertion on Row checks.
                                               Jobs.Press(lv.Controls.OfType(Of TextBox).First, Keys.Down)
                                               Row = lv.SelectedItems(0).Index
                                               ' Ctrl+S both saves and closes the dialog, as the
                                               ' Visible check after it shows.
                                               Jobs.Press(lv, Keys.Control Or Keys.S)
                                           End Sub, Sub() Jobs.Press(f.uctl_lv_Samenstelling, Keys.Enter))
                   Assert.False(LockedRowEdits)
                   Assert.Equal(6, Row)
                   Assert.False(TORVIBEX.My.MyProject.Forms.frm_Samenstelling_Wijzigen.Visible)
                   Assert.Equal(150.0, InMem_Samenstelling(1).HoeveelheidIngesteld)
                   ' The list shows the saved quantity with one decimal, so 150 appears as
                   ' "150.0".
                   Assert.Equal("150.0", f.uctl_lv_Samenstelling.Items(0).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text)
                   Assert.True(Werkblad.Gewijzigd)
                   ' HvUsrOptT keeps its value; the unit belongs in the Eenheid row
                   Assert.Equal("0", TORVIBEX.My.MyProject.Forms.frm_Samenstelling_Wijzigen.Lv_Samenstelling_Vertical.Items(11).SubItems(2).Text)
                   ' 150 g of product 101 at 10 PROT per 100 g (the rate used in the calculator
                   ' test's comment) gives 15.
                   Assert.Equal(15.0, Total("PROT"), 5)
                   ' A cleared count is saved as 0; the quantity stays.
                   WithDialog(Sub(d)
                                  Dim lv = CType(d, frm_Samenstelling_Wijzigen).Lv_Samenstelling_Vertical
                                  ' Row 3 holds Aantal. The editor is opened on it and emptied
                                  ' without touching the quantity saved by the first dialog.
                                  lv.ItemSelectAndFocus(3)
                                  lv.ActivateEditMode(2)
                                  lv.Controls.OfType(Of TextBox).First.Text = ""
                                  Jobs.Press(lv, Keys.Control Or Keys.S)
                              End Sub, Sub() Jobs.Press(f.uctl_lv_Samenstelling, Keys.Enter))
                   Assert.Equal({0.0, 150.0}, {InMem_Samenstelling(1).Aantal, InMem_Samenstelling(1).HoeveelheidIngesteld})
               End Sub)
    End Sub

    <Fact>
    Public Sub RowDialogReplacesTheProductCodeOnTheCancelPromptAndDeletes()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   ' The first row gets 100 g, which the replaced row must keep.
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
                   Jobs.AddProduct("107")
                   ' Selecting 103 in the product list is what makes the dialog's menu offer
                   ' "Vervangen met 103".
                   SelectCode(f.uctl_lv_producten, "103")
                   ' Composition row 0 is reselected so the dialog opens on the 101 row rather
                   ' than on 107, the row added last.
                   f.uctl_lv_Samenstelling.ItemSelectAndFocus(0)
                   Werkblad.Gewijzigd = False
                   WithDialog(Sub(d)
                                  ' The replace item is taken from the context menu of row 0,
                                  ' column 2, of the dialog's own vertical list.
                                  MenuOnCell(CType(d, frm_Samenstelling_Wijzigen).Lv_Samenstelling_Vertical, 0, 2, "Vervangen met 103")
                                  ' Cancelling and answering Yes to the prompt still leaves the
                                  ' replacement in place: the code, description and quantity
                                  ' assertions below check this.
                                  Yes(Sub() CType(d, frm_Samenstelling_Wijzigen).tool_Annuleren.PerformClick())
                              End Sub, Sub() f.tool_Samenstelling_Wijzigen.PerformClick())
                   Assert.Equal({"103", "107"}, Codes(f.uctl_lv_Samenstelling))
                   Assert.Equal("Kaas 48+", f.uctl_lv_Samenstelling.Items(0).SubItems(LvCols.Samenstelling_Omschrijving).Text)
                   Assert.Equal(100.0, InMem_Samenstelling(1).HoeveelheidIngesteld)
                   Assert.True(Werkblad.Gewijzigd)
                   ' The same dialog's delete button, answered Yes, removes the row the dialog was
                   ' opened on, so only 107 remains.
                   WithDialog(Sub(d) Yes(Sub() CType(d, frm_Samenstelling_Wijzigen).tool_Verwijderen.PerformClick()),
                              Sub() f.tool_Samenstelling_Wijzigen.PerformClick())
                   Assert.Equal({"107"}, Codes(f.uctl_lv_Samenstelling))
               End Sub)
    End Sub

    <Fact>
    Public Sub MoveSelectAllAndDeleteRows()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Dim lv = f.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.AddProduct("103")
                   Jobs.AddProduct("107")
                   Werkblad.Gewijzigd = False
                   ' The result shows that 107, the row added last, was the selected row, and
                   ' move-up swapped it with 103.
                   f.tool_samenstelling_moveup.PerformClick()
                   Assert.Equal({"101", "107", "103"}, Codes(lv))
                   Assert.True(Werkblad.Gewijzigd)
                   f.tool_samenstelling_movedn.PerformClick()
                   Assert.Equal({"101", "103", "107"}, Codes(lv))
                   ' InMem_Samenstelling follows the list order, so index 3 holds 107 again after
                   ' moving it back down.
                   Assert.Equal("107", InMem_Samenstelling(3).ProductCode)
                   f.tool_Samenstelling_SelecteerAlles.PerformClick()
                   Assert.Equal(3, lv.SelectedItems.Count)
                   ' Deselecting the middle row means the delete removes only 101 and 107. This
                   ' leaves one record, so gint_Samenstelling_LaatsteRecord is 1.
                   lv.Items(1).Selected = False
                   Yes(Sub() f.tool_Samenstelling_Verwijderen.PerformClick())
                   Assert.Equal({"103"}, Codes(lv))
                   Assert.Equal(1, gint_Samenstelling_LaatsteRecord)
               End Sub)
    End Sub

    ' The column calculator, and Toepassen saving each row with its own Actief flags.
    <Fact>
    Public Sub ColumnCalculatorModesAndToepassen()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Dim lv = f.uctl_lv_Samenstelling
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   ' Row 101 gets 100 g and UseMin turned on, while row 103 gets 300 g and keeps
                   ' UseMin off. The flag assertions after the dialog show that Toepassen keeps
                   ' each row's own flags.
                   Jobs.TypeInCell(lv, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
                   lv.SetNav(LvCols.Samenstelling_UseMin)
                   Jobs.Press(lv, Keys.Space)
                   Jobs.AddProduct("103")
                   Jobs.TypeInCell(lv, LvCols.Samenstelling_HoeveelheidIngesteld, "300")
                   Dim Results As New List(Of String)
                   WithDialog(Sub(d)
                                               Dim k = CType(d, frm_SamenstellingKolommenBerekenen)
                                               ' Each calculation selects a tab, raises the tab
                                               ' control's Click, fills the box and clicks its
                                               ' button. The figures in results column 5 are then
                                               ' recorded as one space-joined string.
                                               Dim Calc = Sub(Tab As Integer, Box As TextBox, Value As String, Button As Button)
                                                              k.tabc_math.SelectedIndex = Tab
                                                              Raise(k.tabc_math, "OnClick", EventArgs.Empty)
                                                              Box.Text = Value
                                                              Button.PerformClick()
                                                              Results.Add(String.Join(" ", k.uctl_lv_results.Items.Cast(Of ListViewItem).Select(Function(i) CDbl(i.SubItems(5).Text))))
                                                          End Sub
                                               ' The check boxes are driven by raising OnClick
                                               ' rather than by setting Checked, so their Click
                                               ' handlers run.
                                               Raise(k.chkSelAll, "OnClick", EventArgs.Empty)
                                               Raise(k.chkUsrIn, "OnClick", EventArgs.Empty)
                                               Raise(k.chkUsr, "OnClick", EventArgs.Empty)
                                               k.lstAantalDelenVerm.SelectedIndex = 0
                                               Calc(3, k.txtAantal, "1", k.btn_Aantal_Delen_Verm)
                                               ' 50 percent of 100 and 300 gives "50 150".
                                               Calc(1, k.txtPercentage, "50", k.btnUitvoerenPerc)
                                               k.lstGewichtDelenVerm.SelectedIndex = 3
                                               ' "300 900" is three times the entered 100 and 300,
                                               ' not a multiple of the previous 50 and 150. So this
                                               ' calculation starts again from the entered amounts.
                                               Calc(2, k.txtDelenVerm, "3", k.btn_Gew_Delen_Verm)
                                               ' 800 split in the ratio 100:300 gives 800 × 100 /
                                               ' 400 = 200 and 800 × 300 / 400 = 600. These values
                                               ' Doorvoeren then writes back.
                                               Calc(0, k.txtEindGewicht, "800", k.btnUitvoerenVerh)
                                               Yes(Sub() k.btnDoorvoeren.PerformClick())
                                           End Sub, Sub() f.tool_recalc_minmax.PerformClick())
                   Assert.Equal({"2 2", "50 150", "300 900", "200 600"}, Results)
                   Assert.Equal(200.0, InMem_Samenstelling(1).HoeveelheidIngesteld)
                   Assert.Equal(600.0, InMem_Samenstelling(2).HoeveelheidIngesteld)
                   Assert.True(InMem_Samenstelling(1).UseMin)
                   Assert.False(InMem_Samenstelling(2).UseMin)
                   Assert.True(Werkblad.Gewijzigd)
                   ' All rows are selected so that Total covers both products.
                   f.tool_Samenstelling_SelecteerAlles.PerformClick()
                   ' PROT: 200 g x 10 / 100 + 600 g x 25 / 100
                   Assert.Equal(170.0, Total("PROT"), 5)
                   ' Toepassen before any calculation leaves the counts as they are.
                   WithDialog(Sub(d)
                                  Dim k = CType(d, frm_SamenstellingKolommenBerekenen)
                                  ' Only the tab is chosen and no calculation is run before
                                  ' Doorvoeren, so each Aantal stays at 1.
                                  k.tabc_math.SelectedIndex = 3
                                  Yes(Sub() k.btnDoorvoeren.PerformClick())
                              End Sub, Sub() f.tool_recalc_minmax.PerformClick())
                   Assert.Equal({1.0, 1.0}, {InMem_Samenstelling(1).Aantal, InMem_Samenstelling(2).Aantal})
               End Sub)
    End Sub

    ' The calculator from the Min column: 100 g and 300 g scaled to 800 g. A tab chosen by keyboard (only the
    ' selected index changes, no click) switches the list to counts.
    <Fact>
    Public Sub ColumnCalculatorFromMinAndATabChosenByKeyboard()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   For Each Row In {("101", "100"), ("103", "300")}
                       Jobs.AddProduct(Row.Item1)
                       ' The amounts go into the Min column this time, and chkMinIn below makes
                       ' the calculator read them from there.
                       Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_Min, Row.Item2)
                   Next
                   WithDialog(Sub(d)
                                  Dim k = CType(d, frm_SamenstellingKolommenBerekenen)
                                  Raise(k.chkSelAll, "OnClick", EventArgs.Empty)
                                  Raise(k.chkMinIn, "OnClick", EventArgs.Empty)
                                  k.txtEindGewicht.Text = "800"
                                  k.btnUitvoerenVerh.PerformClick()
                                  ' The same 800 g scaling of 100 and 300 gives 200 and 600, shown
                                  ' with one decimal.
                                  Assert.Equal({"200.0", "600.0"}, k.uctl_lv_results.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text))
                                  ' Only SelectedIndex changes here, with no raised Click, yet the
                                  ' unit column 6 switches to "st".
                                  k.tabc_math.SelectedIndex = 3
                                  Assert.Equal({"st", "st"}, k.uctl_lv_results.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(6).Text))
                                  ' Closing without Doorvoeren ends the modal dialog so the
                                  ' trigger returns.
                                  k.Close()
                              End Sub, Sub() f.tool_recalc_minmax.PerformClick())
               End Sub)
    End Sub

    <Fact>
    Public Sub ProductCodeMenuInTheCompositionReplacesTheProduct()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
                   ' Selecting 105 in the product list makes the ProductCode cell's menu offer
                   ' "Vervangen met 105". The replacement is then confirmed by answering Yes.
                   SelectCode(f.uctl_lv_producten, "105")
                   Yes(Sub() MenuOnCell(f.uctl_lv_Samenstelling, 0, LvCols.Samenstelling_ProductCode, "Vervangen met 105"))
                   Assert.Equal("105", InMem_Samenstelling(1).ProductCode)
                   Assert.Equal(100.0, InMem_Samenstelling(1).HoeveelheidIngesteld)
                   Assert.Equal("Pindakaas", f.uctl_lv_Samenstelling.Items(0).SubItems(LvCols.Samenstelling_Omschrijving).Text)
                   ' 100 g giving 25 means the replaced row is now counted at 105's PROT rate of
                   ' 25 per 100 g, not 101's rate of 10.
                   Assert.Equal(25.0, Total("PROT"), 5)
               End Sub)
    End Sub

    ' The rules list: add nutrients, edit in place, Space and the Ja/Nee menu, move, select all, delete.
    <Fact>
    Public Sub RulesAddEditToggleMoveAndDelete()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Dim lv = f.uctl_lv_Rekenregels
                   Jobs.NewWorksheet()
                   SelectCode(f.uctl_Lv_Nutrienten, "PROT")
                   f.tool_Regels_Add_Nutrient.PerformClick()
                   SelectCode(f.uctl_Lv_Nutrienten, "FAT")
                   f.tool_Regels_Add_Nutrient.PerformClick()
                   ' Rules are appended in the order the nutrients were added.
                   Assert.Equal({"PROT", "FAT"}, Codes(lv))
                   ' The edit lands on FAT, the rule added last, which is InMem_Rekenregels(2).
                   Jobs.TypeInCell(lv, LvCols.Rekenregels_Min, "20")
                   Assert.Equal(20.0, InMem_Rekenregels(2).Min)
                   Werkblad.Gewijzigd = False
                   lv.SetNav(LvCols.Rekenregels_UseMin)
                   Jobs.Press(lv, Keys.Space)
                   Assert.True(InMem_Rekenregels(2).UseMin)
                   Assert.True(Werkblad.Gewijzigd)
                   ' List row 1 corresponds to InMem_Rekenregels(2), the same 1-based offset as
                   ' the composition list.
                   MenuOnCell(lv, 1, LvCols.Rekenregels_UseMax, "Ja")
                   Assert.True(InMem_Rekenregels(2).UseMax)
                   Werkblad.Gewijzigd = False
                   ' FAT is still the selected rule, so moving it up puts it first.
                   f.tool_regels_moveup.PerformClick()
                   Assert.Equal({"FAT", "PROT"}, Codes(lv))
                   Assert.True(Werkblad.Gewijzigd)
                   f.tool_down_movedn.PerformClick()
                   Assert.Equal("FAT", InMem_Rekenregels(2).NutrientCode)
                   ' The rule after a deleted one keeps its own amounts (as a loaded worksheet gives them).
                   InMem_Rekenregels(1).HvUsrT = 5
                   InMem_Rekenregels(2).HvUsrT = 7
                   lv.SelectedItems.Clear()
                   lv.Items(0).Selected = True
                   Yes(Sub() f.tool_Optimalisatie_Verwijderen.PerformClick())
                   Assert.Equal({"FAT"}, Codes(lv))
                   ' FAT keeps its 7, shown with two decimals, after PROT before it is deleted.
                   Assert.Equal("7.00", lv.Items(0).SubItems(LvCols.Rekenregels_HvUsrT).Text)
                   f.tool_Optimalisatie_Selecteer_Alles.PerformClick()
                   Yes(Sub() f.tool_Optimalisatie_Verwijderen.PerformClick())
                   ' With every rule selected, one confirmed delete empties the list.
                   Assert.Equal(0, lv.Items.Count)
               End Sub)
    End Sub

    ' frm_Rekenregels_Wijzigen: Enter opens it, Down skips the locked rows, a locked row
    ' refuses the editor, Ctrl+S saves and closes; the dialog deletes the rule.
    <Fact>
    Public Sub RuleDialogOpenedWithEnterSavesWithCtrlSAndDeletes()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   SelectCode(f.uctl_Lv_Nutrienten, "NA")
                   f.tool_Regels_Add_Nutrient.PerformClick()
                   Werkblad.Gewijzigd = False
                   Dim Rows As New List(Of Integer)
                   Dim LockedRowEdits As Boolean = True
                   WithDialog(Sub(d)
                                               Dim lv = CType(d, frm_Rekenregels_Wijzigen).Lv_Rekenregels_Vertical
                                               ' The same editor text box is reused for each of the
                                               ' four edits below.
                                               Dim Box = lv.Controls.OfType(Of TextBox).First
                                               ' The dialog opens on row 2. Each value is written
                                               ' there, then Down moves on, so rows 2 to 5 receive
                                               ' Min, UseMin, Max and UseMax. The lower-case "nee"
                                               ' is accepted as False.
                                               For Each Value As String In {"15", "Ja", "600", "nee"}
                                                   lv.ActivateEditMode(2)
                                                   Box.Text = Value
                                                   Jobs.Press(Box, Keys.Down)
                                                   Rows.Add(lv.SelectedItems(0).Index)
                                               Next
                                               ' Row 6 is locked, so ActivateEditMode must leave
                                               ' the list out of edit mode.
                                               lv.ItemSelectAndFocus(6)
                                               lv.ActivateEditMode(2)
                                               LockedRowEdits = lv.IsInEditMode
                                               Jobs.Press(lv, Keys.Control Or Keys.S)
                                           End Sub, Sub() Jobs.Press(f.uctl_lv_Rekenregels, Keys.Enter))
                   ' The last Down stays on row 5 instead of moving onto the locked rows after it,
                   ' so 5 appears twice.
                   Assert.Equal({3, 4, 5, 5}, Rows)
                   Assert.False(LockedRowEdits)
                   Assert.False(TORVIBEX.My.MyProject.Forms.frm_Rekenregels_Wijzigen.Visible)
                   Assert.Equal({15.0, 600.0}, {InMem_Rekenregels(1).Min, InMem_Rekenregels(1).Max})
                   Assert.Equal({True, False}, {InMem_Rekenregels(1).UseMin, InMem_Rekenregels(1).UseMax})
                   Assert.Equal("Ja", f.uctl_lv_Rekenregels.Items(0).SubItems(LvCols.Rekenregels_UseMin).Text)
                   Assert.True(Werkblad.Gewijzigd)
                   ' A cleared Min is saved as 0; Max stays.
                   WithDialog(Sub(d)
                                  Dim lv = CType(d, frm_Rekenregels_Wijzigen).Lv_Rekenregels_Vertical
                                  ' No row is selected first, so the editor opens on the Min row
                                  ' where the dialog starts, and clearing it saves 0.
                                  lv.ActivateEditMode(2)
                                  lv.Controls.OfType(Of TextBox).First.Text = ""
                                  Jobs.Press(lv, Keys.Control Or Keys.S)
                              End Sub, Sub() Jobs.Press(f.uctl_lv_Rekenregels, Keys.Enter))
                   Assert.Equal({0.0, 600.0}, {InMem_Rekenregels(1).Min, InMem_Rekenregels(1).Max})
                   ' tool_Optimalisatie_Wijzigen opens the same rule dialog from the toolbar. Its
                   ' confirmed delete removes the only rule, so gint_Rekenregels_LaatsteRecord
                   ' returns to 0.
                   WithDialog(Sub(d) Yes(Sub() CType(d, frm_Rekenregels_Wijzigen).tool_Verwijderen.PerformClick()),
                              Sub() f.tool_Optimalisatie_Wijzigen.PerformClick())
                   Assert.Equal(0, gint_Rekenregels_LaatsteRecord)
               End Sub)
    End Sub

End Class
