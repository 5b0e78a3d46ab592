' Optimise to minimum / maximum with Debian's lp_solve. Composition: 100 g each of 101 Volkorenbrood (PROT 10,
' FAT 2), 103 Kaas 48+ (25, 30), 105 Pindakaas (25, 50); rules PROT at least 20 g and FAT at most 10 g.
' By hand, with x = multiples of the 100 g: minimum weight: both rules hold exactly with bread and cheese,
' 10x1 + 25x3 = 20 and 2x1 + 30x3 = 10 give x1 = 1.4, x3 = 0.24: 140 g and 24 g (164 g; bread alone needs 200 g).
' Maximum weight: fat per gram is lowest in bread, so 2x1 = 10 gives 500 g bread (protein 50 g).
' FAT at most 3 g cannot hold with 20 g protein: the least fat per protein is bread's 0.2, 4 g.
Public Class OptimiseTests

    Private Shared Function Compose() As frm_Start
        Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
        Dim ini As New IniFile("config.ini")
        ini.WriteString("ModOptieStdLPInterface", "PadLPSolver", "/usr/bin/")
        ini.WriteString("ModOptieStdLPInterface", "LPProgrammaNaam", "lp_solve")
        Jobs.NewWorksheet()
        For Each Code As String In {"101", "103", "105"}
            Jobs.AddProduct(Code)
            Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
        Next
        Rule(f, "PROT", LvCols.Rekenregels_Min, "20")
        Rule(f, "FAT", LvCols.Rekenregels_Max, "10")
        Return f
    End Function

    ''' <summary>Adds the nutrient's rule with the rules list's button, types the bound and switches it on.</summary>
    Private Shared Sub Rule(ByVal f As frm_Start, ByVal Nutrient As String, ByVal Col As Integer, ByVal Value As String)
        Jobs.NutrientsWritten()
        f.uctl_Lv_Nutrienten.ItemSelectAndFocus(f.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text = Nutrient).Index)
        f.tool_Regels_Add_Nutrient.PerformClick()
        Jobs.TypeInCell(f.uctl_lv_Rekenregels, Col, Value)
        Jobs.TypeInCell(f.uctl_lv_Rekenregels, Col + 1, "Ja")
    End Sub

    Private Shared Function Optimised(ByVal f As frm_Start) As String()
        Return f.uctl_lv_Samenstelling.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(LvCols.Samenstelling_HoeveelheidOptimalisatie).Text).ToArray
    End Function

    Private Shared Sub AssertStatus(ByVal f As frm_Start, ByVal Text As String)
        Assert.StartsWith(Text, f.lblDatumTijdOptimalisatie.Text)
        Assert.InRange(CDate(Mid(f.lblDatumTijdOptimalisatie.Text, Len(Text) + 1)), Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub OptimiseMinFindsTheLeastWeightMeetingTheRules()
        Ui.Run(Sub()
                   Dim f = Compose()
                   f.tool_Optimalisatie_OptimizeMin.PerformClick()
                   Assert.Equal({"140.0", "24.0", ""}, Optimised(f))
                   AssertStatus(f, "Geminimaliseerd op ")
               End Sub)
    End Sub

    <Fact>
    Public Sub OptimiseMaxFindsTheMostWeightMeetingTheRules()
        Ui.Run(Sub()
                   Dim f = Compose()
                   f.tool_Optimalisatie_OptimizeMax.PerformClick()
                   Assert.Equal({"500.0", "", ""}, Optimised(f))
                   AssertStatus(f, "Gemaximaliseerd op ")
               End Sub)
    End Sub

    <Fact>
    Public Sub RulesThatCannotHoldGiveTheMessageAndKeepTheAmounts()
        Ui.Run(Sub()
                   Dim f = Compose()
                   f.tool_Optimalisatie_OptimizeMin.PerformClick()
                   Dim Status As String = f.lblDatumTijdOptimalisatie.Text
                   Jobs.TypeInCell(f.uctl_lv_Rekenregels, LvCols.Rekenregels_Max, "3")
                   Dim Before As Integer = Ui.Messages.Count
                   f.tool_Optimalisatie_OptimizeMax.PerformClick()
                   Assert.Equal({"Niet oplosbaar."}, Ui.Messages.Skip(Before))
                   Assert.Equal({"140.0", "24.0", ""}, Optimised(f))
                   Assert.Equal(Status, f.lblDatumTijdOptimalisatie.Text)
               End Sub)
    End Sub
End Class
