' The main window's place, zoom of a panel pair, frm_Configuratie (edit, Ctrl+S, Esc, read back) and its colour schemes.
Public Class LayoutConfigTests

    ''' <summary>
    ''' Counts how often the answer from OnConfigRow runs. Tests expect 1, which shows that the step
    ''' on the row closed the form by itself.
    ''' </summary>
    Private Shared Calls As Integer

    ''' <summary>Answers the configuration form: selects the row of the key, then runs the step on its list
    ''' (which must close the form; if it stays open, the next answer closes it and Calls counts 2).</summary>
    Private Shared Sub OnConfigRow(ByVal Key As String, ByVal StepOnRow As Action(Of cls_ListViewEditable))
        ' Reset before each answer is installed, so a count from an earlier opening does not carry
        ' over.
        Calls = 0
        Ui.DialogHandler = Sub(d)
                               Calls += 1
                               ' A second call means the form is still open or was shown again. It
                               ' is closed at once so the modal loop ends and the test can go on.
                               If Calls > 1 Then d.Close() : Return
                               Dim lv = CType(d, frm_Configuratie).uctl_lv_Config
                               ' The row is matched on the key in its second column. First throws
                               ' if the key is not listed.
                               lv.ItemSelectAndFocus(lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = Key).Index)
                               StepOnRow(lv)
                           End Sub
    End Sub

    <Fact>
    Public Sub TheMainWindowStartsWhereConfigIniPlacesIt()
        ' The test config.ini holds the window position 60,40.
        Ui.Run(Sub() Assert.Equal(New Point(60, 40), TORVIBEX.My.MyProject.Forms.frm_Start.Location))
    End Sub

    <Fact>
    Public Sub ZoomProductsAndNutrientsAndBackKeepsItsSplitterInConfigIni()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   ' Kept so the test can check that leaving the zoom restores the earlier
                   ' splitter distance.
                   Dim Before As Integer = f.SplitContainer2.SplitterDistance
                   f.tool_Zoom_Producten_Nutrienten.PerformClick()
                   ' Composition and rules squeezed to nothing, products and nutrients side by side.
                   Assert.Equal(0, f.SplitContainer2.SplitterDistance)
                   Assert.False(f.SplitContainer1.Panel1Collapsed Or f.SplitContainer1.Panel2Collapsed)
                   ' A distance set while zoomed is what the SplitterProductenNutrientenMode
                   ' section must hold after the second zoom button leaves the mode.
                   f.SplitContainer1.SplitterDistance = 200
                   f.tool_Zoom_Producten_Nutrienten1.PerformClick()
                   Assert.Equal(Before, f.SplitContainer2.SplitterDistance)
                   Assert.Equal(200, New IniFile("config.ini").GetInteger("SplitterProductenNutrientenMode", "Distance", 0))
               End Sub)
    End Sub

    <Fact>
    Public Sub AYesNoEditIsWrittenAsJaAndShownWhenTheFormOpensAgain()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   OnConfigRow("OnthoudenKolomBreedte", Sub(lv)
                                                            ' The value is typed with spaces and a lower-case j.
                                                            ' The ini must still hold "Ja", so the entry is
                                                            ' trimmed and normalised before it is written.
                                                            Jobs.TypeInCell(lv, 3, " j ")
                                                            Jobs.Press(lv, Keys.Control Or Keys.S)
                                                        End Sub)
                   f.tool_settings.PerformClick()
                   Assert.Equal(1, Calls)
                   Assert.Equal("Ja", New IniFile("config.ini").GetString("Venster", "OnthoudenKolomBreedte", ""))
                   Dim Shown As String = Nothing
                   ' The second opening only reads what the form shows for the same key. Escape in
                   ' the edit box leaves it, so nothing is saved again.
                   OnConfigRow("OnthoudenKolomBreedte", Sub(lv)
                                                            Shown = lv.SelectedItems(0).SubItems(3).Text
                                                            Jobs.Press(lv.Controls.OfType(Of TextBox).First, Keys.Escape)
                                                        End Sub)
                   f.cmi_Configuratie.PerformClick()
                   Assert.Equal(1, Calls)
                   Assert.Equal("Ja", Shown)
               End Sub)
    End Sub

    <Fact>
    Public Sub APanelSchemeRecoloursItsListAtOnceAndAtTheNextStart()
        Ui.Run(Sub()
                   Dim lv = TORVIBEX.My.MyProject.Forms.frm_Start.uctl_lv_Rekenregels
                   OnConfigRow("RekenregelsPaneel", Sub(c)
                                                        ' The scheme name is typed with a trailing space,
                                                        ' yet the colours below still apply.
                                                        Jobs.TypeInCell(c, 3, "Nacht ")
                                                        Jobs.Press(c, Keys.Control Or Keys.S)
                                                    End Sub)
                   TORVIBEX.My.MyProject.Forms.frm_Start.tool_settings.PerformClick()
                   Assert.Equal(1, Calls)
                   Assert.Equal(Color.DimGray, lv.BackColor)
                   Assert.Equal(Color.Gold, lv.SelectionForeColor)
                   ' The colour is overwritten by hand and SetColorMain is called again, which
                   ' shows the scheme is read from the stored setting as at a new start.
                   lv.BackColor = Color.White
                   SetColorMain()
                   Assert.Equal(Color.DimGray, lv.BackColor)
               End Sub)
    End Sub

End Class
