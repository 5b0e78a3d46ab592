''' <summary>
''' Lets the user recalculate one value column for rows taken from frm_Start.uctl_lv_Samenstelling,
''' then write the results back into that list. SetupLv rebuilds uctl_lv_results from the selected
''' rows. Each row gets an IN value, read from the source column chosen by the IN checkboxes or
''' taken from the quantity itself in RekenModi 4, and a blank UIT column. SetupLv also sums
''' quantity times IN into TotaalGewicht. Each calculate button calls SetupLv first, then fills UIT
''' from TotaalGewicht and a typed number, and btnDoorvoeren copies UIT back into the column chosen
''' by the UIT checkboxes. SetupLv can select every row of the other form's list, so the selection
''' is saved on Load and restored on reset and on Closed.
''' </summary>
Public Class frm_SamenstellingKolommenBerekenen
    ''' <summary>
    ''' Saved selection of frm_Start.uctl_lv_Samenstelling, one field per row, each ending in ';'. A
    ''' selected row gives '1;' and any other row gives ';', so selecting rows 1 and 3 of three
    ''' gives '1;;1;'.
    ''' </summary>
    Dim SamenstellingSel As String
    ''' <summary>
    ''' Calculation mode, kept at the tabc_math tab index plus one. Modes 1 to 3 use the IN/UIT
    ''' checkboxes, and mode 4 works on the quantity column.
    ''' </summary>
    Dim RekenModi As Integer = 1
    ''' <summary>
    ''' Sum of quantity times IN value over the listed rows. Each SetupLv rebuilds it, and the
    ''' end-weight and percentage calculations use it as the 100% base.
    ''' </summary>
    Dim TotaalGewicht As Double = 0

    ''' <summary>
    ''' Rebuilds the columns and rows of uctl_lv_results from the current selection and checkbox
    ''' state, and recomputes TotaalGewicht. Every calculate button calls it first, so each
    ''' calculation starts from fresh IN values and an empty UIT column.
    ''' </summary>
    Private Sub SetupLv()
        uctl_lv_results.Items.Clear()
        uctl_lv_results.Columns.Clear()

        uctl_lv_results.Columns.Add("#")
        uctl_lv_results.Columns.Add("Product code")
        uctl_lv_results.Columns.Add("Product omschrijving")
        uctl_lv_results.Columns.Add("Aantal")

        ' Modes 1 to 3 take their IN header from the first checked IN box, in the order Min, Max,
        ' Usr, HvOpt. The UIT header is chosen the same way from the output boxes.
        Select Case RekenModi
            Case 1, 2, 3
                If chkMinIn.Checked Then
                    uctl_lv_results.Columns.Add("IN Min")
                ElseIf chkMaxIn.Checked Then
                    uctl_lv_results.Columns.Add("IN Max")
                ElseIf chkUsrIn.Checked Then
                    uctl_lv_results.Columns.Add("IN HvUsr")
                ElseIf chkHvOptIn.Checked Then
                    uctl_lv_results.Columns.Add("IN HvOpt")
                Else
                    uctl_lv_results.Columns.Add("IN -")
                End If

                If chkMin.Checked Then
                    uctl_lv_results.Columns.Add("UIT Min")
                ElseIf chkMax.Checked Then
                    uctl_lv_results.Columns.Add("UIT Max")
                ElseIf chkUsr.Checked Then
                    uctl_lv_results.Columns.Add("UTI HvUsr")
                ElseIf chkHvOpt.Checked Then
                    uctl_lv_results.Columns.Add("UIT HvOpt")
                Else
                    uctl_lv_results.Columns.Add("UIT -")
                End If
            ' In mode 4 the quantity itself is both input and output, so the headers are fixed.
            Case 4 ' 4 = aantal
                uctl_lv_results.Columns.Add("IN Aantal")
                uctl_lv_results.Columns.Add("UIT Aantal")
            Case Else
        End Select

        uctl_lv_results.Columns.Add("Eenheid")


        ' Indexes 0 to 6 assume the seven columns added above. That holds for RekenModi 1 to 4,
        ' the only values the form ever assigns.
        uctl_lv_results.Columns(0).TextAlign = HorizontalAlignment.Left
        uctl_lv_results.Columns(1).TextAlign = HorizontalAlignment.Right
        uctl_lv_results.Columns(2).TextAlign = HorizontalAlignment.Left
        uctl_lv_results.Columns(3).TextAlign = HorizontalAlignment.Right
        uctl_lv_results.Columns(4).TextAlign = HorizontalAlignment.Right
        uctl_lv_results.Columns(5).TextAlign = HorizontalAlignment.Right
        uctl_lv_results.Columns(6).TextAlign = HorizontalAlignment.Left

        uctl_lv_results.Columns(1).Width = 100
        uctl_lv_results.Columns(2).Width = 250
        uctl_lv_results.Columns(4).Width = 100
        uctl_lv_results.Columns(5).Width = 100
        uctl_lv_results.Columns(6).Width = 100

        ' One flag per column. Only index 5, the UIT column, is set False, so it is the one column
        ' handled differently by the control's NoEdit setting.
        Dim tmpArray(6) As Boolean

        tmpArray(0) = True
        tmpArray(1) = True
        tmpArray(2) = True
        tmpArray(3) = True
        tmpArray(4) = True : tmpArray(5) = False : tmpArray(6) = True

        uctl_lv_results.NoEdit = tmpArray

        ' Selecting every row changes the selection on frm_Start. This is why Load saves the
        ' selection first, and why Closed and chkSelCurrent restore it.
        If chkSelAll.Checked Then 'alle producten in samenstelling
            For i = 0 To frm_Start.uctl_lv_Samenstelling.Items.Count - 1
                frm_Start.uctl_lv_Samenstelling.Items(i).Selected = True
            Next
        End If

        ' Reset on each rebuild, so the total only covers the rows and IN source listed now.
        TotaalGewicht = 0
        For i = 0 To frm_Start.uctl_lv_Samenstelling.SelectedItems.Count - 1
            Dim tmpString(6) As String
            Dim lviTemp As ListViewItem
            ' Row numbers are 1-based. Subitems 1 to 3 of the source row are its code, description
            ' and quantity.
            tmpString(0) = CStr(i + 1) & ""
            tmpString(1) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(1).Text
            tmpString(2) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(2).Text
            tmpString(3) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text

            Select Case RekenModi
                Case 1, 2, 3
                    If chkMinIn.Checked Then
                        tmpString(4) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(6).Text
                        ' A blank source cell shows as blank and adds nothing to the total. For
                        ' example, quantity 2 with a Min value of 10 adds 20. A non-blank,
                        ' non-numeric cell makes CDbl throw here.
                        If Trim(tmpString(4)) <> "" Then
                            TotaalGewicht += (CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text) * CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(6).Text))
                        End If
                    ElseIf chkMaxIn.Checked Then
                        tmpString(4) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(8).Text
                        If Trim(tmpString(4)) <> "" Then
                            TotaalGewicht += (CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text) * CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(8).Text))
                        End If
                    ElseIf chkUsrIn.Checked Then
                        tmpString(4) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(4).Text
                        If Trim(tmpString(4)) <> "" Then
                            TotaalGewicht += (CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text) * CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(4).Text))
                        End If
                    ElseIf chkHvOptIn.Checked Then
                        tmpString(4) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(10).Text
                        If Trim(tmpString(4)) <> "" Then
                            TotaalGewicht += (CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text) * CDbl(frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(10).Text))
                        End If
                    Else
                        ' With no IN box checked, every row shows 0 and TotaalGewicht stays 0.
                        tmpString(4) = "0"
                    End If


                    ' Every branch leaves UIT blank. It is only filled by the calculate buttons or
                    ' by editing the row.
                    If chkMin.Checked Then
                        tmpString(5) = ""
                    ElseIf chkMax.Checked Then
                        tmpString(5) = ""
                    ElseIf chkUsr.Checked Then
                        tmpString(5) = ""
                    ElseIf chkHvOpt.Checked Then
                        tmpString(5) = ""
                    Else
                        tmpString(5) = ""
                    End If
                    ' The unit comes from column 12 of the source row.
                    tmpString(6) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(12).Text

                Case 4
                    ' Mode 4 shows the quantity as IN with unit 'st' and adds nothing to
                    ' TotaalGewicht.
                    tmpString(4) = frm_Start.uctl_lv_Samenstelling.SelectedItems(i).SubItems(3).Text
                    tmpString(5) = ""
                    tmpString(6) = "st"
                Case Else
            End Select

            lviTemp = New ListViewItem(tmpString)
            uctl_lv_results.Items.Add(lviTemp)
        Next

        ' The computed total is shown as 0.0 until a calculate button runs.
        lblTotaalGewicht.Text = Format(TotaalGewicht, "0.0")
        lblTotaalBerekend.Text = Format(0, "0.0")
    End Sub
    ''' <summary>
    ''' Writes the current selection of the source list into SamenstellingSel, one field per row in
    ''' row order.
    ''' </summary>
    Private Sub SaveSamenstellingSelection()
        SamenstellingSel = "" ' reset value
        For i = 0 To frm_Start.uctl_lv_Samenstelling.Items.Count - 1
            If frm_Start.uctl_lv_Samenstelling.Items(i).Selected = True Then
                SamenstellingSel += "1" & ";"
            Else
                SamenstellingSel += ";"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reapplies SamenstellingSel to the source list by row position, field by field. The loop only
    ''' ends once tmpString is blank, so it depends on LeftDeli shortening tmpString on each pass.
    ''' An empty saved string changes nothing.
    ''' </summary>
    Private Sub RestoreSamenstellingSelection()
        Dim tmpString, tmpPos As String
        Dim i As Integer

        tmpString = SamenstellingSel : i = 0
        While Trim(tmpString) <> ""
            tmpPos = LeftDeli(tmpString, ";")

            If tmpPos = "1" Then
                frm_Start.uctl_lv_Samenstelling.Items(i).Selected = True
            Else
                frm_Start.uctl_lv_Samenstelling.Items(i).Selected = False
            End If

            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Reads the colour scheme name from the ModKleuren section of config.ini, with a blank
    ''' default. It then hands the name to SetColorOfLV with the 'Venster:Algemeen:' prefix.
    ''' </summary>
    Private Sub SetColors()
        ' kleuren instellen
        Dim ColorIniFile As New IniFile(GetIniFolderName() & "config.ini")

        Dim Secties As String = "ModKleuren"
        Dim Regel1 As String = "AlgemeneVensters"
        Dim Venster As String

        Venster = ColorIniFile.GetString(Secties, Regel1, "")

        Call SetColorOfLV(uctl_lv_results, "Venster:Algemeen:" & Venster)
    End Sub
    Private Sub ResetToInitial()
        ' RekenModi 1 matches tab 0, which is selected below. Setting SelectedIndex in code raises
        ' tabc_math_Click only when the index changes, and that handler keeps the two in step.
        RekenModi = 1
        ' Clearing all eight source boxes makes SetupLv show '-' headers and IN values of 0 until
        ' one is chosen.
        chkMinIn.Checked = False : chkMaxIn.Checked = False : chkUsrIn.Checked = False : chkHvOptIn.Checked = False
        chkMin.Checked = False : chkMax.Checked = False : chkUsr.Checked = False : chkHvOpt.Checked = False

        ' The default is to work on the rows that were selected when the form opened.
        chkSelAll.Checked = False : chkSelCurrent.Checked = True

        txtAantal.Text = ""
        txtDelenVerm.Text = ""
        txtEindGewicht.Text = ""
        txtPercentage.Text = ""

        tabc_sel_in_uit.Enabled = True
        tabc_math.Enabled = True

        tabc_math.SelectedIndex = 0
        tabc_sel_in_uit.SelectedIndex = 0

        ' This undoes any select-all done earlier by SetupLv. Callers run SetupLv afterwards, so
        ' the rebuilt rows match the original selection.
        Call RestoreSamenstellingSelection()                          ' restore initial selection state
    End Sub

    Private Sub frm_samenstelling_colcalc_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Colours only need setting once, since SetupLv clears items and columns but not the
        ' list's colours.
        Call SetColors()
        ' The selection is saved before ResetToInitial restores it. It must also be saved before
        ' SetupLv, which selects every row when chkSelAll is set.
        Call SaveSamenstellingSelection()

        Call ResetToInitial()

        ' Builds the list for the state set by ResetToInitial.
        Call SetupLv()
    End Sub

    ''' <summary>
    ''' Gives frm_Start back the selection it had when this form opened, even if chkSelAll selected
    ''' every row.
    ''' </summary>
    Private Sub frm_samenstelling_colcalc_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Call RestoreSamenstellingSelection()                          ' restore initial selection state
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Scales the rows so they add up to the weight typed in txtEindGewicht. Rows 20 (2 x 10) and
    ''' 30 (1 x 30) give TotaalGewicht 50, so percentage is 0.5. An end weight of 100 gives
    ''' totaalSel 1. Row 1 becomes 20/0.5*1 = 40, shown as 40/2 = 20.0, and row 2 becomes 60.0,
    ''' which totals 100.
    ''' </summary>
    Private Sub btnUitvoerenVerh_Click(sender As Object, e As EventArgs) Handles btnUitvoerenVerh.Click
        Dim totaal As Double = 0.0
        Call SetupLv()

        Try
            Dim totaalOriginal As Double = 0.0
            Dim percentage As Double
            Dim totaalSel As Double

            ' TotaalGewicht is built from the chosen input. With no input it stays 0, and a
            ' Double division by zero gives Infinity or NaN instead of an
            ' exception.
            percentage = CDbl(TotaalGewicht / 100)

            ' A non-numeric entry throws here, and the catch shows the message. A valid entry is
            ' written back in its normalized form.
            totaalSel = CDbl(txtEindGewicht.Text)
            txtEindGewicht.Text = CStr(totaalSel)

            totaalSel = CDbl(txtEindGewicht.Text) / 100

            Dim totaal_neutraal As Double = 0

            ' Sized Count+1 by 4 with only columns 1 to 3 used: row weight, its percentage of
            ' TotaalGewicht, and the scaled weight.
            Dim tmpBerekend(uctl_lv_results.Items.Count, 3) As Double ' 0-based value

            ' 1) bereken orgineel gewicht (1x aantal)
            ' 2) bereken percentage (1x aantal) van orgineel gewicht (stap 1)
            ' 3) bereken procentueel the totaal er van (stap 2)
            ' 4) zet in kolom 7 (stap 3)
            For i = 0 To uctl_lv_results.Items.Count - 1
                tmpBerekend(i, 1) = CDbl(uctl_lv_results.Items(i).SubItems(4).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text)
                tmpBerekend(i, 2) = tmpBerekend(i, 1) / percentage
                tmpBerekend(i, 3) = tmpBerekend(i, 2) * totaalSel
                ' Dividing by the quantity turns the row's scaled weight back into a per-unit
                ' value. A blank IN or quantity cell makes CDbl throw, and rows before it keep
                ' their new UIT values.
                uctl_lv_results.Items(i).SubItems(5).Text = Format((tmpBerekend(i, 3)) / CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0")
                ' The total uses the rounded UIT values, so it matches what is shown and can
                ' differ slightly from the target. For example, three units at 33.333 show as 33.3
                ' and add 99.9.
                totaal_neutraal += CDbl(Format(CDbl(uctl_lv_results.Items(i).SubItems(5).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0"))
            Next

            lblTotaalBerekend.Text = Format(totaal_neutraal, "0.0")
        Catch ex As Exception
            MsgBox("De berekening kan niet worden gemaakt." & vbNewLine & vbNewLine &
                   "Controleer uw invoer.", , "Niet oplosbaar")
        End Try
    End Sub
    ''' <summary>
    ''' Scales the rows to totIn percent of TotaalGewicht. With TotaalGewicht 50 and 120 typed in,
    ''' totaalOriginal is 0.5*120/100 = 0.6. A row of 2 x 10 has share 40 and becomes 24, shown as
    ''' 12.0, and a row of 1 x 30 becomes 36.0, for a total of 60.
    ''' </summary>
    Private Sub btnUitvoerenPerc_Click(sender As Object, e As EventArgs) Handles btnUitvoerenPerc.Click
        Dim totaal As Double = 0.0
        Call SetupLv()

        Try
            Dim percentage, totaalOriginal, totIn As Double
            totaalOriginal = 0

            'percentage angevraagd
            totIn = CDbl(txtPercentage.Text)
            txtPercentage.Text = CStr(totIn)

            percentage = CDbl(TotaalGewicht / 100)

            ' The target total expressed in hundredths, because each row's share below is a
            ' percentage of TotaalGewicht.
            totaalOriginal = percentage * totIn / 100

            Dim totaalBerekend As Double = 0

            ' verhouding van procentueel nu

            Dim tmpBerekend(uctl_lv_results.Items.Count, 3) As Double ' 0-based value

            ' 1) bereken orgineel gewicht (1x aantal)
            ' 2) bereken percentage (1x aantal) van orgineel gewicht (stap 1)
            ' 3) bereken procentueel the totaal er van (stap 2)
            ' 4) zet in kolom 7 (stap 3)
            For i = 0 To uctl_lv_results.Items.Count - 1
                tmpBerekend(i, 1) = CDbl(uctl_lv_results.Items(i).SubItems(4).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text)
                tmpBerekend(i, 2) = tmpBerekend(i, 1) / percentage
                tmpBerekend(i, 3) = tmpBerekend(i, 2) * totaalOriginal
                uctl_lv_results.Items(i).SubItems(5).Text = Format((tmpBerekend(i, 3)) / CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0")
                totaalBerekend += CDbl(Format(CDbl(uctl_lv_results.Items(i).SubItems(5).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0"))
            Next

            lblTotaalBerekend.Text = Format(totaalBerekend, "0.0")
        Catch ex As Exception
            MsgBox("De berekening kan niet worden gemaakt." & vbNewLine & vbNewLine &
                   "Controleer uw invoer.", , "Niet oplosbaar")
        End Try
    End Sub
    ''' <summary>
    ''' Applies one arithmetic step with the typed factor to each row. lstGewichtDelenVerm indexes 0
    ''' to 3 mean add, subtract, divide and multiply. With no listed operation selected, the result
    ''' stays 0.
    ''' </summary>
    Private Sub btn_Gew_Delen_Verm_Click(sender As Object, e As EventArgs) Handles btn_Gew_Delen_Verm.Click
        Dim totaal As Double = 0.0
        Call SetupLv()

        Try
            Dim totIn As Double
            totIn = CDbl(txtDelenVerm.Text)
            txtDelenVerm.Text = CStr(totIn)

            Dim tmpBerekend(uctl_lv_results.Items.Count, 3) As Double ' 0-based value

            ' 1) bereken orgineel gewicht (1x aantal)
            ' 2) bereken percentage (1x aantal) van orgineel gewicht (stap 1)
            ' 3) bereken procentueel the totaal er van (stap 2)
            ' 4) zet in kolom 7 (stap 3)
            Dim totaal_neutraal, totaal_factor As Double
            totaal_neutraal = 0
            totaal_factor = totIn


            For i = 0 To uctl_lv_results.Items.Count - 1
                ' With chkStukGewicht checked, the per-unit IN value is used. Otherwise the row
                ' weight is used and divided back by the quantity afterwards. For example,
                ' quantity 2, IN 10 and add 5 gives (20+5)/2 = 12.5 per unit, while chkStukGewicht
                ' gives 10+5 = 15.
                If chkStukGewicht.Checked Then
                    tmpBerekend(i, 1) = CDbl(uctl_lv_results.Items(i).SubItems(4).Text)
                Else
                    tmpBerekend(i, 1) = CDbl(uctl_lv_results.Items(i).SubItems(4).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text)
                End If

                Select Case lstGewichtDelenVerm.SelectedIndex
                    Case 0
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) + totaal_factor
                    Case 1
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) - totaal_factor
                    Case 2
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) / totaal_factor
                    Case 3
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) * totaal_factor
                    Case Else
                End Select
                If chkStukGewicht.Checked Then
                    uctl_lv_results.Items(i).SubItems(5).Text = Format((tmpBerekend(i, 2)), "0.0")
                Else
                    uctl_lv_results.Items(i).SubItems(5).Text = Format((tmpBerekend(i, 2)) / CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0")
                End If

                ' The total is quantity times the rounded per-unit result, summed in the same way
                ' as the other weight calculations.
                totaal_neutraal += CDbl(Format(CDbl(uctl_lv_results.Items(i).SubItems(5).Text) * CDbl(uctl_lv_results.Items(i).SubItems(3).Text), "0.0"))
            Next

            lblTotaalBerekend.Text = Format(totaal_neutraal, "0.0")
        Catch ex As Exception
            MsgBox("De berekening kan niet worden gemaakt." & vbNewLine & vbNewLine &
                   "Controleer uw invoer.", , "Niet oplosbaar")
        End Try
    End Sub


    ''' <summary>
    ''' Like the weight version, but the operation always works directly on the IN value, which is
    ''' the quantity in RekenModi 4. For example, IN 6 divided by 2 gives 3.0.
    ''' </summary>
    Private Sub btn_Aantal_Delen_Verm_Click(sender As Object, e As EventArgs) Handles btn_Aantal_Delen_Verm.Click
        Dim totaal As Double = 0.0
        Call SetupLv()

        Try
            Dim totIn As Double
            totIn = CDbl(txtAantal.Text)
            txtAantal.Text = CStr(totIn)

            Dim tmpBerekend(uctl_lv_results.Items.Count, 3) As Double ' 0-based value

            Dim totaal_neutraal, totaal_factor As Double
            totaal_neutraal = 0
            totaal_factor = totIn


            For i = 0 To uctl_lv_results.Items.Count - 1
                tmpBerekend(i, 1) = CDbl(uctl_lv_results.Items(i).SubItems(4).Text)

                Select Case lstAantalDelenVerm.SelectedIndex
                    Case 0
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) + totaal_factor
                    Case 1
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) - totaal_factor
                    Case 2
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) / totaal_factor
                    Case 3
                        tmpBerekend(i, 2) = tmpBerekend(i, 1) * totaal_factor
                    Case Else
                End Select
                uctl_lv_results.Items(i).SubItems(5).Text = Format((tmpBerekend(i, 2)), "0.0")
            Next

            lblTotaalBerekend.Text = Format(totaal_neutraal, "0.0")
        Catch ex As Exception
            MsgBox("De berekening kan niet worden gemaakt." & vbNewLine & vbNewLine &
                   "Controleer uw invoer.", , "Niet oplosbaar")
        End Try
    End Sub
    ''' <summary>
    ''' Restores the opening selection and checkbox state, then rebuilds the list.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' reset alle gegevens
        Call ResetToInitial()                          ' restore initial selection state

        Call SetupLv()

    End Sub

    ''' <summary>
    ''' This handler and the seven below make each group of four behave like radio buttons by
    ''' clearing the other boxes of the same group before rebuilding. If the clicked box is left
    ''' unchecked, SetupLv falls back to the '-' column.
    ''' </summary>
    Private Sub chkUsr_Click(sender As Object, e As EventArgs) Handles chkUsr.Click
        chkMin.Checked = False : chkMax.Checked = False : chkHvOpt.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkMin_Click(sender As Object, e As EventArgs) Handles chkMin.Click
        chkMax.Checked = False : chkUsr.Checked = False : chkHvOpt.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkMax_Click(sender As Object, e As EventArgs) Handles chkMax.Click
        chkMin.Checked = False : chkUsr.Checked = False : chkHvOpt.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkHvOpt_Click(sender As Object, e As EventArgs) Handles chkHvOpt.Click
        chkMin.Checked = False : chkUsr.Checked = False : chkMax.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkUsrIn_Click(sender As Object, e As EventArgs) Handles chkUsrIn.Click
        chkMaxIn.Checked = False : chkMinIn.Checked = False : chkHvOptIn.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkMinIn_Click(sender As Object, e As EventArgs) Handles chkMinIn.Click
        chkMaxIn.Checked = False : chkUsrIn.Checked = False : chkHvOptIn.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkMaxIn_Click(sender As Object, e As EventArgs) Handles chkMaxIn.Click
        chkUsrIn.Checked = False : chkMinIn.Checked = False : chkHvOptIn.Checked = False
        Call SetupLv()
    End Sub

    Private Sub chkHvOptIn_Click(sender As Object, e As EventArgs) Handles chkHvOptIn.Click
        chkUsrIn.Checked = False : chkMinIn.Checked = False : chkMaxIn.Checked = False
        Call SetupLv()
    End Sub

    ''' <summary>
    ''' Keeps the box checked even when it is clicked again, so one of the two selection modes is
    ''' always active. SetupLv then selects every row on frm_Start.
    ''' </summary>
    Private Sub chkSelAll_Click(sender As Object, e As EventArgs) Handles chkSelAll.Click
        chkSelCurrent.Checked = False : chkSelAll.Checked = True
        Call SetupLv()
    End Sub

    Private Sub chkSelCurrent_Click(sender As Object, e As EventArgs) Handles chkSelCurrent.Click
        chkSelAll.Checked = False : chkSelCurrent.Checked = True
        ' The select-all done while chkSelAll was active has to be undone before SetupLv reads
        ' SelectedItems.
        If chkSelCurrent.Checked Then RestoreSamenstellingSelection() ' restore initial selection state
        Call SetupLv()
    End Sub

    ''' <summary>
    ''' Moves the edit box on the selected row to the column index that the helper returns for the
    ''' current edit column. Like the other navigation handlers, it reads SelectedItems(0), so a row
    ''' must be selected.
    ''' </summary>
    Private Sub uctl_lv_results_NextColRequested(sender As Object, e As EventArgs) Handles uctl_lv_results.NextColRequested
        Dim lRow, ColNr As Integer
        lRow = uctl_lv_results.SelectedItems(0).Index
        ColNr = uctl_lv_results.GetEditBoxSubItemIndex
        ColNr = CInt(gfunc_LV_Get_NextZeroSizeCol_InEdit(uctl_lv_results, ColNr))
        uctl_lv_results.ActivateEditMode(ColNr)
    End Sub
    Private Sub uctl_lv_results_PreviousColRequested(sender As Object, e As EventArgs) Handles uctl_lv_results.PreviousColRequested
        Dim lRow, ColNr As Integer

        lRow = uctl_lv_results.SelectedItems(0).Index
        ColNr = uctl_lv_results.GetEditBoxSubItemIndex
        ColNr = CInt(gfunc_LV_Get_PrevZeroSizeCol_InEdit(uctl_lv_results, ColNr))
        uctl_lv_results.ActivateEditMode(ColNr)
    End Sub
    ''' <summary>
    ''' Moves editing down one row in the same column, and stays on the last row. DoEvents processes
    ''' the cleared selection before the next row is focused, selected and scrolled into view.
    ''' </summary>
    Private Sub uctl_lv_results_NextRowRequested(sender As Object, e As EventArgs) Handles uctl_lv_results.NextRowRequested
        Dim lRow, ColNr As Integer

        lRow = uctl_lv_results.SelectedItems(0).Index
        ColNr = uctl_lv_results.GetEditBoxSubItemIndex
        If lRow + 1 < uctl_lv_results.Items.Count Then
            uctl_lv_results.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_results.Items(lRow + 1).Focused = True
            uctl_lv_results.Items(lRow + 1).Selected = True
            uctl_lv_results.EnsureVisible(lRow + 1)
            uctl_lv_results.ActivateEditMode(ColNr)
        Else
            uctl_lv_results.ActivateEditMode(ColNr)
        End If
    End Sub
    Private Sub uctl_lv_results_PreviousRowRequested(sender As Object, e As EventArgs) Handles uctl_lv_results.PreviousRowRequested
        Dim lRow, ColNr As Integer

        lRow = uctl_lv_results.SelectedItems(0).Index
        ColNr = uctl_lv_results.GetEditBoxSubItemIndex
        If lRow > 0 Then
            uctl_lv_results.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_results.Items(lRow - 1).Focused = True
            uctl_lv_results.Items(lRow - 1).Selected = True
            uctl_lv_results.EnsureVisible(lRow - 1)
            uctl_lv_results.ActivateEditMode(ColNr)
        Else
            uctl_lv_results.ActivateEditMode(ColNr)
        End If
    End Sub
    ''' <summary>
    ''' With no row selected, SelectedItems(0) throws and the catch suppresses the key. Left and
    ''' Right move the navigation column through the helpers. F2 opens the editor in the current
    ''' column, and unlisted keys are suppressed.
    ''' </summary>
    Private Sub uctl_lv_results_KeyDown(sender As Object, e As KeyEventArgs) Handles uctl_lv_results.KeyDown
        Try
            Dim lRow, ColNr As Integer

            lRow = uctl_lv_results.SelectedItems(0).Index
            ColNr = uctl_lv_results.GetEditBoxSubItemIndex

            Select Case e.KeyCode
                Case Keys.Right
                    e.Handled = True
                    ColNr = CInt(gfunc_LV_Get_NextZeroSizeCol(uctl_lv_results, ColNr))
                    uctl_lv_results.SetNav(ColNr)

                Case Keys.Left
                    e.Handled = True
                    ColNr = CInt(gfunc_LV_Get_PrevZeroSizeCol(uctl_lv_results, ColNr))
                    uctl_lv_results.SetNav(ColNr)

                Case Keys.Up, Keys.Down
                    uctl_lv_results.SetNav(ColNr)

                Case Keys.Space
                    uctl_lv_results.SetNav(ColNr)

                Case Keys.PageUp
                    ColNr = 0

                Case Keys.PageDown
                    ColNr = 3

                Case Keys.End
                    ColNr = 2

                Case Keys.Home
                    ColNr = 1

                Case Keys.F2
                    e.Handled = True
                    uctl_lv_results.ActivateEditMode(ColNr)
                    Exit Sub
                Case Else
                    e.SuppressKeyPress = True
            End Select
        Catch ex As Exception
            e.SuppressKeyPress = True
        End Try
    End Sub

    ''' <summary>
    ''' Maps tab indexes 0 to 3 to RekenModi 1 to 4. Any other index keeps the old mode, and the
    ''' list is rebuilt either way.
    ''' </summary>
    Private Sub tabc_math_Click(sender As Object, e As EventArgs) Handles tabc_math.SelectedIndexChanged
        Select Case tabc_math.SelectedIndex
            Case 0
                RekenModi = 1
            Case 1
                RekenModi = 2
            Case 2
                RekenModi = 3
            Case 3
                RekenModi = 4
        End Select
        Call SetupLv()
    End Sub
    ''' <summary>
    ''' After confirmation, copies each numeric UIT value into the first row of
    ''' frm_Start.uctl_lv_Samenstelling with the same product code. A row whose UIT does not parse
    ''' is skipped. Afterwards the list behind uctl_lv_Rekenregels is rebuilt and the form closes.
    ''' </summary>
    Private Sub btnDoorvoeren_Click(sender As Object, e As EventArgs) Handles btnDoorvoeren.Click
        If MsgBox("U staat op het punt de samenstelling te wijzigen." & vbNewLine & vbNewLine &
               "Wilt u doorgaan ?", vbYesNo, "Toepassen") = vbYes Then
            For i = 0 To uctl_lv_results.Items.Count - 1
                Dim tmpProdNr As String
                Dim tmpNieuwAantal As Double

                tmpProdNr = uctl_lv_results.Items(i).SubItems(1).Text
                Try
                    ' A row without a calculated output value keeps its values.
                    tmpNieuwAantal = CDbl(uctl_lv_results.Items(i).SubItems(5).Text)
                Catch ex As Exception
                    Continue For
                End Try

                For j = 0 To frm_Start.uctl_lv_Samenstelling.Items.Count - 1
                    If frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(1).Text = tmpProdNr Then
                        Dim dblNieuwaantal, pric As Double
                        Select Case RekenModi
                            Case 1, 2, 3
                                ' The output boxes choose the same subitems that SetupLv reads for
                                ' the matching IN boxes: Min 6, Max 8, Usr 4, HvOpt 10.
                                If chkMin.Checked Then
                                    frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(6).Text = CStr(tmpNieuwAantal)
                                ElseIf chkMax.Checked Then
                                    frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(8).Text = CStr(tmpNieuwAantal)
                                ElseIf chkUsr.Checked Then
                                    frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(4).Text = CStr(tmpNieuwAantal)
                                ElseIf chkHvOpt.Checked Then
                                    ' For HvOpt, column 11 gets the new value times column 3, and
                                    ' a zero in either blanks both columns. The first in-memory
                                    ' record with this product code, from index 1 up to
                                    ' gint_Samenstelling_LaatsteRecord, also gets the new value.
                                    pric = CDbl(frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(3).Text)
                                    If tmpNieuwAantal = 0 Or pric = 0 Then
                                        frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(10).Text = ""
                                        frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(11).Text = ""
                                    Else
                                        frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(10).Text = CStr(tmpNieuwAantal)
                                        frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(11).Text = CStr(tmpNieuwAantal * pric)
                                    End If

                                    Dim tmpAantalArtikelen As Integer ' record Samenstelling
                                    tmpAantalArtikelen = gint_Samenstelling_LaatsteRecord
                                    For k = 1 To tmpAantalArtikelen
                                        If InMem_Samenstelling(k).ProductCode = tmpProdNr Then
                                            'vul nieuwe waarde in (hoeveelheid)
                                            InMem_Samenstelling(k).HoeveelhedenOptimalisatie = tmpNieuwAantal

                                            Exit For
                                        End If
                                    Next

                                Else
                                    ' kan er niet
                                End If

                            Case 4
                                ' In mode 4 the result replaces the quantity itself.
                                frm_Start.uctl_lv_Samenstelling.Items(j).SubItems(3).Text = CStr(tmpNieuwAantal)

                            Case Else
                        End Select
                        ' Runs for every matched row whichever branch ran, then marks the
                        ' worksheet as changed. Exit For means only the first row with this code
                        ' is updated.
                        Call GSub_Samenstelling_BewaarEdit(frm_Start.uctl_lv_Samenstelling, j)
                        Werkblad.Gewijzigd = True
                        Exit For
                    End If
                Next
            Next

            ' herbereken kolom nutrienten
            gsub_Nutrienten_LV_Populate(frm_Start.uctl_lv_Rekenregels,
                                        frm_Start.uctl_lv_Samenstelling,
                                        frm_Start.lblStatLoader, "")

            Close()
        End If
    End Sub

End Class
