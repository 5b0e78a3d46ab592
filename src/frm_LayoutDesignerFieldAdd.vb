''' <summary>
''' Dialog that adds a new variable or link field to a layout through the shared Layout_NieuwVeld
''' record, which the property box pbox_NewField edits. On load it resets that record, sets the box
''' up for a new field, and restores column widths from ini keys. On closing it saves the widths
''' under the same keys. The confirm handler validates the record according to Soort. It then builds
''' a Struc_LayoutColumn and adds it through cls_LayoutDesigner.LayoutFieldAdd, and the form closes
''' only when that call succeeds.
''' </summary>
Public Class frm_LayoutDesignerFieldAdd

    Private Sub pbox_NewField_Load(sender As Object, e As System.EventArgs) Handles pbox_NewField.Load

        ' Set up a new variable
        Layout_NieuwVeld.Soort = 1
        ' The record is reset before the property box is set up, so the box starts from Soort 1
        ' with an empty name, link and duplicate.
        Layout_NieuwVeld.veldnaam = ""
        Layout_NieuwVeld.LinkMetTabel = ""
        Layout_NieuwVeld.LinkMetVeld = ""
        Layout_NieuwVeld.DuplicaatVanVeld = ""

        ' Setup layout property menu
        pbox_NewField.PropertyBoxSetup(cls_PropertyBox.PropertyBoxType.LayoutNewField)
        pbox_NewField.PropertyBoxUpdate()

        ' Read widths of columns
        Call LoadColWidthFromIniFile(pbox_NewField.lvObj, "PBOXLAY_OBJ_ADD")
        Call LoadColWidthFromIniFile(pbox_NewField.LvProperties, "PBOXLAY_PRP_ADD")
        Call LoadColWidthFromIniFile(pbox_NewField.lvListSelector, "PBOXLAY_SEL_ADD")

        ' Hide all other buttons
        pbox_NewField.PropertyBoxHideAllToolbarButtons()
        pbox_NewField.tool_OK.Visible = True
        pbox_NewField.tool_CLOSE.Visible = True
        ' Change tooltips
        pbox_NewField.tool_OK.ToolTipText = "Veld toevoegen"
        pbox_NewField.tool_CLOSE.ToolTipText = "Annuleren"
        ' And reset focus 
        pbox_NewField.lvObj.ItemSelectAndFocus(0)
        pbox_NewField.lvProperties.ItemSelectAndFocus(0)

    End Sub

    Private Sub frm_LayoutDesignerFieldAdd_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Store column widths
        Call SaveColWidthToIniFile(pbox_NewField.lvObj, "PBOXLAY_OBJ_ADD")
        Call SaveColWidthToIniFile(pbox_NewField.LvProperties, "PBOXLAY_PRP_ADD")
        Call SaveColWidthToIniFile(pbox_NewField.lvListSelector, "PBOXLAY_SEL_ADD")

    End Sub

    Private Sub pbox_NewField_PropertyBoxConfirm(sender As Object, e As System.EventArgs) Handles pbox_NewField.PropertyBoxConfirm

        Dim Lay As New cls_LayoutDesigner
        Dim S As Struc_LayoutColumn
        Dim Ok As Boolean

        ' Confirm pending changes
        If pbox_NewField.LvProperties.IsInEditMode = True Then
            pbox_NewField.LvProperties.CommitChanges()
        End If

        ' eerst kijken of de opgegeven naam is ingevuld
        If Layout_NieuwVeld.Soort = 1 Then
            If Trim(Layout_NieuwVeld.veldnaam) = "" Then
                MsgBox("De naam van de variabele is niet ingesteld.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If
            ' Both the plain and the "@"-prefixed name are searched, because link and duplicate
            ' fields are stored with "@". For example, "Klant" is refused if "Klant" or "@Klant"
            ' exists. A result of 0 counts as not found.
            If Lay.FindFieldByName(Layout_NieuwVeld.veldnaam) > 0 _
            Then
                ' Naam zoeken in alle velden
                MsgBox("De naam van de variabele is al in gebruik.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If
            If Lay.FindFieldByName("@" & Layout_NieuwVeld.veldnaam) > 0 _
            Then
                ' Naam zoeken in alle velden
                MsgBox("De naam van de variabele is al in gebruik.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If

        ElseIf Layout_NieuwVeld.Soort = 2 Then
            ' LINK FIELD
            ' Eerst kijken of de tabelnaam is opgegeven
            If Trim(UCase(Lay.LayoutGlobalGet.BasisTabel)) = Trim(UCase(Layout_NieuwVeld.LinkMetTabel)) Then
                MsgBox("De link tabel kan niet worden ingesteld omdat deze al als basis tabel is ingesteld.", MsgBoxStyle.OkOnly, _
                        "Link tabel")
                Exit Sub
            End If
            If Trim(Layout_NieuwVeld.LinkMetTabel) = "" Then
                MsgBox("De naam van de link tabel is niet ingesteld.", MsgBoxStyle.OkOnly, "Link tabel")
                Exit Sub
            End If
            ' Ook de linkvelden
            If Trim(Layout_NieuwVeld.LinkMetVeld) = "" Then
                MsgBox("De naam van het link veld is niet ingesteld.", MsgBoxStyle.OkOnly, "Link veld")
                Exit Sub
            End If
            ' De naam van het veld kan ook niet leeg zijn
            If Trim(Layout_NieuwVeld.veldnaam) = "" Then
                MsgBox("De naam van de variabele is niet ingesteld.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If
            ' Dezelfde naam kan ook niet al bestaan
            If Lay.FindFieldByName(Layout_NieuwVeld.veldnaam) > 0 Then
                ' Naam zoeken in alle velden
                MsgBox("De naam van de variabele is al in gebruik.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If
            If Lay.FindFieldByName("@" & Layout_NieuwVeld.veldnaam) > 0 Then
                ' Naam zoeken in alle velden
                MsgBox("De naam van de variabele is al in gebruik.", MsgBoxStyle.OkOnly, "Variabele")
                Exit Sub
            End If

        End If

        ' Nu de variables toevoegen aan layout
        With Layout_NieuwVeld
            ' The "@" prefix depends on whether a link table or duplicate field is set, not on
            ' Soort. For example, the name "Prijs" with link table "Art" is stored as "@Prijs".
            ' The name itself is not trimmed.
            If Not Layout_NieuwVeld.LinkMetTabel = "" Or Not Layout_NieuwVeld.DuplicaatVanVeld = "" Then
                ' Link leg een @ voor
                S.Veldnaam = "@" & Layout_NieuwVeld.veldnaam
            Else
                S.Veldnaam = Layout_NieuwVeld.veldnaam
            End If
            S.DuplicaatVanVeld = Layout_NieuwVeld.DuplicaatVanVeld
            S.LinkMetTabel = Layout_NieuwVeld.LinkMetTabel
            S.LinkMetVeld = Layout_NieuwVeld.LinkMetVeld

        End With
        ' On failure the dialog stays open and Layout_NieuwVeld is kept, so the user can correct
        ' it and confirm again.
        Ok = Lay.LayoutFieldAdd(S)
        ' Kan het veld wegschrijven
        If Ok = False Then
            MsgBox("Kan het veld niet toevoegen.", MsgBoxStyle.OkOnly, "Veld toevoegen")
            Exit Sub
        End If

        ' Sluit het scherm
        Me.Close()

    End Sub

    Private Sub pbox_NewField_PropertyBoxCancel(sender As Object, e As System.EventArgs) Handles pbox_NewField.PropertyBoxCancel

        ' Closing here adds nothing to the layout, but the Closing handler still saves the column
        ' widths.
        Me.Close()

    End Sub
End Class
