Option Explicit On

''' <summary>
''' Holds the shared state and routines of a nutrient composition calculator: fixed-size in-memory
''' arrays for the chosen products (Samenstelling) and for the calculation rules (Rekenregels), each
''' with a last-record counter and rows numbered from 1, from which the list views are rebuilt after
''' every edit. Database reads go through gfunc_dt_get and gfunc_dt_get_ByProductCode, which serve
''' repeated queries from a bounded query cache that is emptied when another database is opened.
''' gsub_Nutrienten_LV_Populate turns the selected products into per-nutrient totals, writes them
''' into the matching rules and pushes each row to the start form. gfunc_Rekenregels_MakeLPScript
''' builds a linear program from the rules and bounds, runs an external solver and scales each
''' product's entered amount by the value the solver returns. The remaining routines read and write
''' config.ini settings, ask a licensing web service which features to switch on, and apply colour
''' schemes to the list views.
''' </summary>
Public Module mod_common

    ''' <summary>
    ''' Per-worksheet state: Gewijzigd is set to True by gfunc_Rekenregels_MakeLPScript once a
    ''' solver is configured, OptimalisatieInformatie holds the status text of the last successful
    ''' optimisation and is saved to config.ini, WindowState is written and read by the
    ''' window-position routines, and NotifyDatabaseReady decides whether the ready sound plays at
    ''' the end of a nutrient refresh.
    ''' </summary>
    Public Structure struc_Werkblad
        Dim BestandNaam As String
        Dim OrgBestandNaam As String
        Dim Gewijzigd As Boolean
        Dim OptimalisatieInformatie As String
        Dim FileVersion1 As Integer
        Dim FileVersion2 As Integer
        Dim FileVersion3 As Integer
        Dim WindowState As Integer
        Dim SamengesteldeProductCode As String
        Dim Omschrijving As String
        Dim Omschrijving1 As String
        Dim Nutritionist As String
        Dim Client As String
        Dim NotifyDatabaseReady As Boolean
    End Structure

    Public Structure Struc_Layout_NieuwVeld
        Dim Soort As Integer
        Dim Veldnaam As String
        Dim DuplicaatVanVeld As String
        Dim LinkMetTabel As String
        Dim LinkMetVeld As String
    End Structure

    ''' <summary>
    ''' Feature switches for the running configuration; GSub_Mod_Setup fills them first from
    ''' built-in defaults and then from the licensing reply, and only ever sets a flag to True, so a
    ''' field it does not touch keeps the structure default of False.
    ''' </summary>
    Public Structure Struc_Mods
        Dim App_Configuratie_Naam As String
        Dim App_Configuratie_Type As Integer '1=Educational, 2=Professional, 3=Enterprise

        ' --- File ---

        ' File Open/Save basic functionality?

        Dim File_Werkblad_Openen As Boolean
        ''' <summary>
        ''' The plain save flags (this one and the other ..._Bewaren fields without Encrypted) stay
        ''' False in the default configuration and are switched on only by the EDU_BASE1,
        ''' PRIVATE_BASE and HEALTHCARE_BASE tokens in GSub_Mod_Setup.
        ''' </summary>
        Dim File_Werkblad_Bewaren As Boolean
        Dim File_Samenstelling_Openen As Boolean
        Dim File_Samenstelling_Bewaren As Boolean
        Dim File_Rekenregels_Openen As Boolean
        Dim File_Rekenregels_Bewaren As Boolean

        ' File Open/Save encrypted basic functionality?

        Dim File_Encrypted_Werkblad_Openen As Boolean
        Dim File_Encrypted_Werkblad_Bewaren As Boolean
        Dim File_Encrypted_Samenstelling_Bewaren As Boolean
        Dim File_Encrypted_Samenstelling_Openen As Boolean
        Dim File_Encrypted_Rekenregels_Bewaren As Boolean
        Dim File_Encrypted_Rekenregels_Openen As Boolean

        ' Welke File Filter moet als eerste worden aangeboden bij openen?

        Dim File_Default_Filter_Openen As Integer

        ' Welke File Filter moet als eerste worden aangeboden bij bewaren?

        Dim File_Default_Filter_Bewaren As Integer

        ' Volledig werkblad herladen bij opstarten?

        Dim OPSTARTEN_WERKBLAD_HERLADEN As Boolean

        ' --- Afdrukken ---

        ' Afdrukken Samenstelling?

        Dim PRINT_SAMENSTELLING As Boolean

        ' Afdrukken Rekenregels?

        Dim PRINT_REKENREGELS As Boolean

        ' Afdrukken Samenstelling + Rekenregels?

        Dim PRINT_WERKBLAD As Boolean

        ' --- Programma ---

        ' Is basic programma beschikbaar?

        Dim PROGRAM_BASE As Boolean

        ' --- Service ---

        ' Ondersteuning

        Dim SERVICE_SUPPORT_ISSUE As Boolean

    End Structure

    Public Structure Struc_LayoutColumn
        Dim Veldnaam As String
        Dim DisplayVeldnaam As String
        Dim DuplicaatVanVeld As String
        Dim EenheidAchterWaarde As Boolean
        Dim PrefixTekst As String
        Dim PostfixTekst As String
        Dim VeldVerbergen As Boolean
        Dim LinkMetTabel As String
        Dim LinkMetVeld As String
        Dim DetailDataNiveau As Boolean
        Dim LinkExpressie As String
        Dim KopSektieTekst As String
    End Structure

    Public Structure Struc_LayoutGlobal
        Dim PadEnBestandNaam As String
        Dim BestandNaam As String
        Dim BasisTabel As String
        Dim Titel As String
        Dim KoppenOnderdrukken As Boolean
        Dim SelectieExpressie As String
    End Structure

    ''' <summary>
    ''' One query cache slot: Query is the lookup key (the SQL text, or for parameterised reads the
    ''' SQL text plus a NUL character plus the product code), Table is the result handed back on a
    ''' hit, and Serial is the insertion stamp AddQueryCache uses to pick the oldest slot when the
    ''' cache is full.
    ''' </summary>
    Public Structure Struc_Record_Cache
        Dim Serial As Integer
        Dim Query As String
        Dim Table As DataTable
    End Structure

    Public Structure struc_ReportProperties
        Dim ReportNo As Integer
        Dim DataSource As String
        Dim Title As String
        Dim OnlySelected As Boolean
        Dim TotalID1 As Integer
        Dim FmtTotalID1 As String
        Dim PreTextTotalID1 As String
        Dim PostTextTotalID1 As String
        Dim TotalID2 As Integer
        Dim FmtTotalID2 As String
        Dim PreTextTotalID2 As String
        Dim PostTextTotalID2 As String
    End Structure

    Public Structure struc_ReportDefs
        Dim ReportNo As Integer
        Dim HeaderText As String
        Dim ColSize As Integer
        Dim Align As Integer
        Dim FieldIndex As Integer
        Dim FieldIndex1 As Integer
    End Structure

    ''' <summary>
    ''' One calculation rule per nutrient code: Min and Max are the bounds, and UseMin and UseMax
    ''' decide whether the LP script writes them; HvAna, HvUsrT and HvOptT are written by the
    ''' nutrient refresh (per-reference value, total for the entered amounts, total for the
    ''' optimised amounts) and are only displayed by gsub_Rekenregels_PopulateLV.
    ''' </summary>
    Public Structure Struc_InMem_RekenRegels
        Dim NutrientCode As String
        Dim Omschrijving As String
        Dim UseMin As Boolean
        Dim Min As Double
        Dim UseMax As Boolean
        Dim Max As Double
        Dim HvAna As Double
        Dim HvUsrT As Double
        Dim HvOptT As Double
        Dim Eenheid As String
    End Structure

    ''' <summary>
    ''' One product in the composition: HoeveelheidIngesteld is the entered amount per unit and
    ''' Aantal the number of units, so the row total is their product; HoeveelhedenOptimalisatie is
    ''' the solver result already scaled to an amount; Min and Max with UseMin and UseMax become
    ''' product weight constraints in the LP script.
    ''' </summary>
    Public Structure struc_InMem_Samenstelling
        Dim ProductCode As String
        Dim Aantal As Double
        Dim HoeveelhedenOptimalisatie As Double
        Dim HoeveelheidIngesteld As Double
        Dim UseMin As Boolean
        Dim Min As Double
        Dim UseMax As Boolean
        Dim Max As Double
    End Structure

    ''' <summary>
    ''' Column indexes shared by the screen-row string arrays and the list views; each ..._MaxCols
    ''' constant is the highest index, not a count, so an array for a list is declared with MaxCols
    ''' as its upper bound and has MaxCols + 1 slots, for example 13 slots (0 to 12) for the
    ''' composition list.
    ''' </summary>
    Structure LvCols

        'lvSamenstelling

        Const Samenstelling_MaxCols As Integer = 12
        ''' <summary>
        ''' Index 0 is the first list view column and holds a running row number;
        ''' SelectFirstVisibleColOf starts its search for an editable cell at this column.
        ''' </summary>
        Const Samenstelling_LogicalRow As Integer = 0
        Const Samenstelling_ProductCode As Integer = 1
        Const Samenstelling_Omschrijving As Integer = 2
        Const Samenstelling_AantalIngesteld As Integer = 3
        Const Samenstelling_HoeveelheidIngesteld As Integer = 4
        Const Samenstelling_HoeveelheidIngesteldTotaal As Integer = 5
        Const Samenstelling_Min As Integer = 6
        Const Samenstelling_UseMin As Integer = 7
        Const Samenstelling_Max As Integer = 8
        Const Samenstelling_UseMax As Integer = 9
        Const Samenstelling_HoeveelheidOptimalisatie As Integer = 10
        Const Samenstelling_HoeveelheidOptimalisatieTotaal As Integer = 11
        Const Samenstelling_Eenheid As Integer = 12

        'Uctl_Lv_Nutrienten

        Const Nutrienten_MaxCols As Integer = 6
        ''' <summary>
        ''' Nutrient rows are also copied into struc_Nutrienten_slow_writer, whose writer reads
        ''' indexes 0 to 7 of the row array, so any array passed to it needs at least eight slots.
        ''' </summary>
        Const Nutrienten_LogicalRow As Integer = 0
        Const Nutrienten_Nutrientcode As Integer = 1
        Const Nutrienten_Omschrijving As Integer = 2
        Const Nutrienten_Hoeveelheid As Integer = 3
        Const Nutrienten_HoeveelheidInvoerTotaal As Integer = 4
        Const Nutrienten_HoeveelheidOptimTotaal As Integer = 5
        Const Nutrienten_Eenheid As Integer = 6

        'Uctl_lv_Rekenregels

        Const Rekenregels_MaxCols As Integer = 10
        ''' <summary>
        ''' gsub_Rekenregels_PopulateLV fills indexes 0 to 10 in this order into an 11-slot array;
        ''' HvAna, HvUsrT and HvOptT display the matching fields of Struc_InMem_RekenRegels.
        ''' </summary>
        Const Rekenregels_LogicalRow As Integer = 0
        Const Rekenregels_Nutrientcode As Integer = 1
        Const Rekenregels_Omschrijving As Integer = 2
        Const Rekenregels_Min As Integer = 3
        Const Rekenregels_UseMin As Integer = 4
        Const Rekenregels_Max As Integer = 5
        Const Rekenregels_UseMax As Integer = 6
        Const Rekenregels_HvAna As Integer = 7
        Const Rekenregels_HvUsrT As Integer = 8
        Const Rekenregels_HvOptT As Integer = 9
        Const Rekenregels_Eenheid As Integer = 10

        'Uctl_lv_producten

        Const Producten_MaxCols As Integer = 2
        ''' <summary>
        ''' gsub_Producten_LV_Populate fills a three-slot array (indexes 0 to 2) in this order.
        ''' </summary>
        Const Producten_LogicalRow As Integer = 0
        Const Producten_ProductCode As Integer = 1
        Const Producten_Omschrijving As Integer = 2

        'Uctl_Lv_Mods

        Const Mods_MaxCols As Integer = 8
        Const Mods_Groep As Integer = 0          'Groep
        Const Mods_Omschrijving As Integer = 1   'Omschrijving
        Const Mods_Versie As Integer = 2         'Versie
        Const Mods_BestellenMogelijk As Integer = 3             'BestellenMogelijk
        Const Mods_Prijs As Integer = 4             'Prijs
        Const Mods_VerlengdTot As Integer = 5             'VerlengdTot
        Const Mods_Uitproberen As Integer = 6             'Uitproberen
        Const Mods_Bestellen As Integer = 7             'Bestellen
        Const Mods_Status As Integer = 8             'Status

        'Uctl_lv_History

        Const Hist_MaxCols As Integer = 6
        Const Hist_Datum As Integer = 0          'Datum
        Const Hist_Tijd As Integer = 1           'Tijd
        Const Hist_Omschrijving As Integer = 2   'Omschrijving
        Const Hist_PrijsExcl As Integer = 3      'PrijsExcl
        Const Hist_Btw As Integer = 4            'Btw
        Const Hist_PrijsIncl As Integer = 5      'PrijsIncl
        Const Hist_Status As Integer = 6         'Status

        'Lv_Config

        Const Config_MaxCols As Integer = 3
        Const Config_SectionName As Integer = 0    'Sectienaam
        Const Config_KeyName As Integer = 1    'KeyNaam
        Const Config_Description As Integer = 2    'Omschrijving
        Const Config_Value As Integer = 3    'Waarde

        'LV_ColCalc

        Const ColCalc_MaxCols As Integer = 6
        Const ColCalc_LogicalRow As Integer = 0
        Const ColCalc_ProductCode As Integer = 1
        Const ColCalc_Omschrijving As Integer = 2
        Const ColCalc_Aantal As Integer = 3
        Const ColCalc_Input As Integer = 4
        Const ColCalc_Output As Integer = 5
        Const ColCalc_Eenheid As Integer = 6

    End Structure

    Structure CopyPasteFormats
        Const TabbedText As Integer = 1
        Const CSV As Integer = 2
        Const HTML As Integer = 3
    End Structure

    Structure CopyPasteActions
        Const Samenstelling As Integer = 1
        Const Rekenregels As Integer = 2
    End Structure

    ''' <summary>
    ''' The three version parts, the two years and the program string are sent as form fields to the
    ''' licensing service by GSub_Mod_Setup and GSub_Mod_Verify_Order; the version is sent as the
    ''' three parts joined with dots, and OverDitProgramma shows it the same way.
    ''' </summary>
    Structure ProgramID
        Const Version1 As Integer = 1
        Const version2 As Integer = 0
        Const version3 As Integer = 2
        Const ProductionYear As Integer = 2021
        Const NevoDatabaseYear As Integer = 2019

        Const ProgramString As String = "Prireza's Nutriënten Rekenaar, Voorjaar 2021"
        Const DatabaseFilename As String = "RENTEMEX_NEVO_2019.mdb"
        Const ProgramCatalogIdentifier As String = "YOUR_CATALOG_IDENTIFIER"
    End Structure

    Structure Reports
        Const rpt_NoMoreReports = 0
        Const rpt_Samenstelling_Ingevoerde_Aantallen_En_Hoeveelheden As Integer = 1
        Const rpt_Samenstelling_Product_Onder_en_Bovengrenzen As Integer = 2
        Const rpt_Samenstelling_Door_Optimalisatie_Berekende_Hoeveelheden As Integer = 3
        Const rpt_Rekenregels_Ingevoerde_Hoeveelheden As Integer = 4
        Const rpt_Samenstelling_Selected_List As Integer = 5
        Const rpt_Rekenregels_Door_Optimalisatie_Berekende_Hoeveelheden As Integer = 6
        Const rpt_Rekenregels_Product_Onder_en_Bovengrenzen As Integer = 7
    End Structure

    ''' <summary>
    ''' Panel numbers held in Start_CurrentControlFocus; gsub_Rekenregels_PopulateLV compares it
    ''' only with Producten_Panel.
    ''' </summary>
    Structure Panels_Start
        Const Producten_Panel As Integer = 1
        Const Samenstelling_Panel As Integer = 2
        Const Regels_Panel As Integer = 3
        Const Nutrienten_Panel As Integer = 4
    End Structure

    Structure ColCalc_Rekenmodi
        Const Gewicht_Naar_Eindgewicht As Integer = 1
        Const Gewicht_Naar_Percentage As Integer = 2
        Const Gewicht_Delen_Vermenigvuldigen As Integer = 3
        Const Aantal_Delen_Vermenigvuldigen As Integer = 4
    End Structure

    ''' <summary>
    ''' gfunc_Rekenregels_MakeLPScript writes a max objective for Maximize and a min objective for
    ''' any other value.
    ''' </summary>
    Structure CalculationModel
        Const Maximize As Integer = 1
        Const Minimize As Integer = 2
    End Structure

    ''' <summary>
    ''' Ordinal positions of fields in query results, which are read by index rather than by name:
    ''' the Q01 order matches the composition query in gsub_Samenstelling_PopulateLV (product_row(0)
    ''' code, (1) description, (3) unit), and the Q02 order matches the nutrienten columns read as
    ''' nut_row(1) name, nut_row(2) unit and nut_row(4) field name.
    ''' </summary>
    Structure QryFields
        Const Samenstelling_Q01_ProductCode As Integer = 0
        Const Samenstelling_Q01_Omschrijving As Integer = 1
        Const Samenstelling_Q01_Hoeveelheid As Integer = 2
        Const Samenstelling_Q01_MeetEenheid As Integer = 3
        Const Nutrienten_Q02_EuropeseCode As Integer = 0
        Const Nutrienten_Q02_NederlandseNaam As Integer = 1
        Const Nutrienten_Q02_MeetEenheid As Integer = 2
        Const Nutrienten_Q02_EngelseNaam As Integer = 3
        Const Nutrienten_Q02_Veldnaam As Integer = 4
        Const Nutrienten_Q02_NutrientGebruiken As Integer = 5
        Const Nutrienten_Q02_SorteerVolgorde As Integer = 6
        Const Nutrienten_Q02_SorteerGroep As Integer = 7
        Const Nutrienten_Q03_NutrientGemetenAnalyse As Integer = 0
        Const Nutrienten_Q03_NutrientHoeveelheid As Integer = 1
        Const Producten_Q04_ProductCode As Integer = 0
        Const Producten_Q04_Omschrijving As Integer = 1
    End Structure

    ' working storage

    Public con As OleDb.OleDbConnection

    Public HTML_previewer_html As String

    Public Layout_Globaal As Struc_LayoutGlobal
    Public Layout_Velden_Count As Integer
    Public Layout_Velden(1024) As Struc_LayoutColumn
    Public Layout_NieuwVeld As Struc_Layout_NieuwVeld
    Public Mods As Struc_Mods

    ''' <summary>
    ''' Screen rows of the nutrient list kept in memory: rows run from 1 up to
    ''' Nutrienten_slow_writer_lastrecord and only columns 0 to 7 are written;
    ''' gsub_Nutrienten_Reset_Slow_writer zeroes the counters without clearing rows already stored.
    ''' </summary>
    Public struc_Nutrienten_slow_writer(1024, 20) As String

    Public Nutrienten_slow_writer_Current As Integer
    Public Nutrienten_slow_writer_lastrecord As Integer
    ''' <summary>
    ''' Space-separated search words; when not empty, gsub_Nutrienten_AddTo_slow_writer keeps only
    ''' rows whose code and description together contain every word, ignoring case.
    ''' </summary>
    Public Nutrienten_Filter As String

    ''' <summary>
    ''' Working copy of the composition; records run from 1 to gint_Samenstelling_LaatsteRecord,
    ''' slot 0 is never shown in a list, and every lookup here matches records by product code
    ''' rather than by list row index.
    ''' </summary>
    Public InMem_Samenstelling(1024) As struc_InMem_Samenstelling
    Public InMem_Rekenregels(1024) As Struc_InMem_RekenRegels

    ''' <summary>
    ''' Number of filled composition records, which is also the index of the last one; loops over
    ''' the composition run from 1 to this value.
    ''' </summary>
    Public gint_Samenstelling_LaatsteRecord As Integer
    Public gint_SamenstellingBackup_LaatsteRecord As Integer

    ''' <summary>
    ''' Snapshot taken by MEMBackup and copied back by MEMRestore, each array with its own record
    ''' count.
    ''' </summary>
    Public InMem_SamenstellingBackup(1024) As struc_InMem_Samenstelling
    Public InMem_RekenregelsBackup(1024) As Struc_InMem_RekenRegels

    Public gint_Rekenregels_LaatsteRecord As Integer
    Public gint_RekenregelsBackup_LaatsteRecord As Integer

    ' QueryCache aanmaken.
    ' Dit is bedoeld om SQL queries tot max. 'QueryCacheMaxAllowed' records af te handelen.
    ' Bij iedere access wordt de cache gecontroleerd:
    '        1) Is het resultaat van deze query lokaal al aanwezig, dan wordt het uit het geheugen gehaald
    '        2) Zo niet, dan wordt een OLEDb aanvraag gedaan en het resultaat lokaal opgeslagen.

    Public QueryCache(10000) As Struc_Record_Cache
    ''' <summary>
    ''' Insertion stamp counter; each stored entry gets the next value, so the entry with the
    ''' smallest Serial is the oldest insertion, and a cache hit never changes a stamp.
    ''' </summary>
    Public QueryCacheSerial As Integer = 1
    ''' <summary>
    ''' Entries fill slots 1 up to this value; the array's upper bound is the same number, so slot
    ''' 10000 is usable and slot 0 stays empty.
    ''' </summary>
    Public QueryCacheMaxAllowed As Integer = 10000
    ''' <summary>
    ''' Number of filled cache slots; setting it to 0 empties the cache, since lookups only scan
    ''' slots 1 to this count and new entries start again at slot 1.
    ''' </summary>
    Public QueryCacheLastRecord As Integer = 0

    ''' <summary>
    ''' Key of the last nutrient refresh; gsub_Nutrienten_LV_Populate skips all work when a call
    ''' produces the same key, and clears it after an interrupted run so the follow-up call is not
    ''' skipped.
    ''' </summary>
    Public LastCacheKey As String

    ''' <summary>
    ''' While this is 1, gsub_Nutrienten_LV_Populate returns without doing anything.
    ''' </summary>
    Public RecalcMode As Integer = 0

    Public ReportProperties(128) As struc_ReportProperties
    Public ReportPropertiesPtr As Integer

    Public ReportDefs(1024) As struc_ReportDefs
    Public ReportDefsPtr As Integer

    ''' <summary>
    ''' Panel that currently has focus, as one of the Panels_Start values; it decides whether the
    ''' rules list shows per-reference values.
    ''' </summary>
    Public Start_CurrentControlFocus As Integer

    Public Werkblad As struc_Werkblad

    Public CopyPasteAction As Integer

    ''' <summary>
    ''' Full path of the ready sound, set by gsub_SetAudio_ReadyDb; while it is empty, the
    ''' File.Exists test in the nutrient refresh returns False and nothing plays.
    ''' </summary>
    Public AudioDbReadyFile As String = ""

    ''' <summary>
    ''' Rebuilds the composition list from InMem_Samenstelling in record order: each record's
    ''' product code is looked up through the query cache for description and unit, while amounts,
    ''' totals and bounds come from memory. A record whose code has no database row produces no list
    ''' row, so list rows and memory records need not line up by index, which is why the other
    ''' routines match them by product code.
    ''' </summary>
    Public Sub gsub_Samenstelling_PopulateLV(ByVal lv_Samenstelling As cls_ListViewEditable)

        lv_Samenstelling.Items.Clear()

        For i = 1 To gint_Samenstelling_LaatsteRecord
            Dim TSQLCmd As String
            ' The ? placeholder receives the product code in gfunc_dt_get_ByProductCode, which
            ' caches per query text and code, so repeated rebuilds read each product from the
            ' database only once.
            TSQLCmd = "select productcode, Product_omschrijving, hoeveelheid, meeteenheid from NutrientGehaltes where productcode = ?"

            Dim rdr_product_sel As DataTable
            rdr_product_sel = gfunc_dt_get_ByProductCode("samenstelling", TSQLCmd, InMem_Samenstelling(i).ProductCode)

            Dim product_row As DataRow

            Dim BlockScreenString(12) As String

            ' A Dim without an initializer inside a loop does not reset the variable on later
            ' passes, so tel keeps counting across products and numbers the rows 1, 2, 3 over the
            ' whole list.
            Dim tel As Integer

            For Each product_row In rdr_product_sel.Rows

                tel = tel + 1

                BlockScreenString(LvCols.Samenstelling_LogicalRow) = CStr(tel) ' Logical row, no color, no readonly
                BlockScreenString(LvCols.Samenstelling_ProductCode) = CStr(product_row(0)) ' ProductCode text, no color, no readonly
                BlockScreenString(LvCols.Samenstelling_Omschrijving) = CStr(product_row(1)) ' Omschrijving text, no color, no readonly
                ' The count is converted with CStr and not formatted, so 2.5 shows as 2.5 in the
                ' current culture, while the amounts below are rounded to one decimal.
                BlockScreenString(LvCols.Samenstelling_AantalIngesteld) = CStr(InMem_Samenstelling(i).Aantal) ' Aantal text, input color, readonly
                BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteld) = Format(InMem_Samenstelling(i).HoeveelheidIngesteld, "0.0") ' Hoeveelheid Ingesteld, input color, readonly
                ' Row total is amount times count; for example 50 with a count of 2 shows as
                ' 100.0.
                BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteldTotaal) = Format(InMem_Samenstelling(i).HoeveelheidIngesteld * InMem_Samenstelling(i).Aantal, "0.0") ' TrueHoeveelheid Ingesteld, input color, readonly
                ' The optimised amount is fetched by product code through
                ' gfunc_Samenstelling_GetOptimValue rather than taken from record i;
                ' gsub_Samenstelling_AddNewProduct refuses duplicate codes, so both give the same
                ' record.
                BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatie) = Format(gfunc_Samenstelling_GetOptimValue(product_row(0)), "0.0") ' TrueHoeveelheid Optimalisatie, Output color, readonly
                BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatieTotaal) = Format(gfunc_Samenstelling_GetOptimValue(product_row(0)) * InMem_Samenstelling(i).Aantal, "0.0") ' TrueHoeveelheid Optimalisatie, Output color, readonly
                BlockScreenString(LvCols.Samenstelling_UseMin) = CStr(IIf(InMem_Samenstelling(i).UseMin, "Ja", "")) ' Gebruik Min, no color, no readonly
                BlockScreenString(LvCols.Samenstelling_UseMax) = CStr(IIf(InMem_Samenstelling(i).UseMax, "Ja", "")) ' Gebruik Max, no color, no readonly

                ' A bound of 0 is shown as blank, which is also how GSub_Samenstelling_BewaarEdit
                ' reads a blank cell back, as 0.
                If InMem_Samenstelling(i).Min = 0 Then
                    BlockScreenString(LvCols.Samenstelling_Min) = ""
                Else
                    BlockScreenString(LvCols.Samenstelling_Min) = Format(InMem_Samenstelling(i).Min, "0.0") ' Min, input color, readonly
                End If

                If InMem_Samenstelling(i).Max = 0 Then
                    BlockScreenString(LvCols.Samenstelling_Max) = ""
                Else
                    BlockScreenString(LvCols.Samenstelling_Max) = Format(InMem_Samenstelling(i).Max, "0.0") ' Max, input color, readonly
                End If

                BlockScreenString(LvCols.Samenstelling_Eenheid) = CStr(product_row(3)) ' Eenheid, no color, readonly

                ' Zero counts, amounts and totals are blanked; comparing against Format(0, "0.0")
                ' rather than a literal keeps the test correct whatever decimal separator the
                ' current culture uses.
                If BlockScreenString(LvCols.Samenstelling_AantalIngesteld) = "0" Then
                    BlockScreenString(LvCols.Samenstelling_AantalIngesteld) = ""
                End If

                If BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteld) = Format(0, "0.0") Then
                    BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteld) = ""
                End If

                If BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteldTotaal) = Format(0, "0.0") Then
                    BlockScreenString(LvCols.Samenstelling_HoeveelheidIngesteldTotaal) = ""
                End If

                If BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatie) = Format(0, "0.0") Then
                    BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatie) = ""
                End If

                If BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatieTotaal) = Format(0, "0.0") Then
                    BlockScreenString(LvCols.Samenstelling_HoeveelheidOptimalisatieTotaal) = ""
                End If

                ' Each of the 13 slots, indexes 0 to 12 of LvCols, becomes one cell of the new row
                ' in column order.
                Dim lvItem As New ListViewItem(BlockScreenString)
                lv_Samenstelling.Items.Add(lvItem)

            Next

        Next i

    End Sub

    ''' <summary>
    ''' Copies the edited cells of list row iRowNo back into the InMem_Samenstelling record with the
    ''' same product code, then rewrites those cells in normalised form: Ja or blank for the flags,
    ''' one decimal for amounts and bounds, a whole number for the count, and blank for zero.
    ''' </summary>
    Public Sub GSub_Samenstelling_BewaarEdit(ByVal lv As cls_ListViewEditable, ByVal iRowNo As Integer)

        ' Alle routines die een wijziging doorvoeren, roepen deze subroutine aan. De subs die wijzingen bewaren zijn:
        '
        '  gsub_Rekenregels_BewaarEdit()
        '  GSub_Samenstelling_BewaarEdit()

        ' Lokalen resetten

        Dim i As Integer
        Dim iMemRow As Integer
        ' When no record carries the row's product code, iMemRow stays 0 and the edits land in
        ' slot 0, which no list shows.
        iMemRow = 0

        ' Zoek van de geselecteerde rij de ProductCode

        For i = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(i).ProductCode = lv.Items(iRowNo).SubItems(LvCols.Samenstelling_ProductCode).Text Then
                iMemRow = i
                Exit For
            End If
        Next

        Dim UseMin As Boolean
        Dim UseMax As Boolean

        UseMin = False
        UseMax = False

        ' Bepaal min/max activiteit

        Dim UseMinS As String
        UseMinS = ""

        ' The flag text is compared after LCase, so "JA", "Yes" and "-1" all switch the bound on;
        ' anything else, including "nee" or a blank, switches it off and the cell is rewritten as
        ' blank.
        Select Case LCase(lv.Items(iRowNo).SubItems(LvCols.Samenstelling_UseMin).Text)
            Case "j", "ja", "1", "-1", "y", "yes"
                UseMinS = "Ja"
                UseMin = True
            Case Else
                UseMinS = ""
        End Select


        Dim UseMaxS As String
        UseMaxS = ""

        Select Case LCase(lv.Items(iRowNo).SubItems(LvCols.Samenstelling_UseMax).Text)
            Case "j", "ja", "1", "-1", "y", "yes"
                UseMaxS = "Ja"
                UseMax = True
            Case Else
                UseMaxS = ""
        End Select

        ' Aanpassingen doorvoeren

        InMem_Samenstelling(iMemRow).UseMin = UseMin
        InMem_Samenstelling(iMemRow).UseMax = UseMax

        ' Beeldscherm aanpassen

        lv.Items(iRowNo).SubItems(LvCols.Samenstelling_UseMin).Text = UseMinS
        lv.Items(iRowNo).SubItems(LvCols.Samenstelling_UseMax).Text = UseMaxS

        ' Min/Max activiteit doorvoeren naar werkbestand

        InMem_Samenstelling(iMemRow).UseMin = UseMin
        InMem_Samenstelling(iMemRow).UseMax = UseMax

        ' Haal de Min/Max waarden van de geselecteerde rij

        Dim MinS As String
        Dim MaxS As String

        ' Read after the flags are saved; bound values are stored whether or not their flag is on,
        ' so a bound can be kept while it is switched off.
        MinS = lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Min).Text
        MaxS = lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Max).Text

        ' Als min/max niets bevat, dan op 0 instellen.

        If Trim(MinS) = "" Then
            MinS = "0"
        End If

        If Trim(MaxS) = "" Then
            MaxS = "0"
        End If

        ' Plaats Min/Max waarden in werkbestand

        InMem_Samenstelling(iMemRow).Min = CType(MinS, Double)
        InMem_Samenstelling(iMemRow).Max = CType(MaxS, Double)

        ' Wijzig voor tonen op beeldscherm de 0 waarden naar blank

        If InMem_Samenstelling(iMemRow).Min = 0 Then
            MinS = ""
        End If

        If InMem_Samenstelling(iMemRow).Max = 0 Then
            MaxS = ""
        End If

        ' Toon op het beeldscherm de Min/Max waarden

        If MinS = "" Then
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Min).Text = MinS
        Else
            ' A non-zero bound is rewritten with one decimal, so 12.34 shows as 12.3 while memory
            ' keeps 12.34.
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Min).Text = Format(InMem_Samenstelling(iMemRow).Min, "0.0")
        End If

        If MaxS = "" Then
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Max).Text = MaxS
        Else
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_Max).Text = Format(InMem_Samenstelling(iMemRow).Max, "0.0")
        End If

        ' Haal het aantal en hoeveelheid van de actieve rij

        InMem_Samenstelling(iMemRow).Aantal = "0" & lv.Items(iRowNo).SubItems(LvCols.Samenstelling_AantalIngesteld).Text
        InMem_Samenstelling(iMemRow).HoeveelheidIngesteld = "0" & lv.Items(iRowNo).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text

        If InMem_Samenstelling(iMemRow).Aantal = 0 Then
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_AantalIngesteld).Text = ""
        Else
            ' The count is shown rounded to a whole number, so 2.6 displays as 3 while memory
            ' keeps 2.6.
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_AantalIngesteld).Text = Format(InMem_Samenstelling(iMemRow).Aantal, "0")
        End If

        If InMem_Samenstelling(iMemRow).HoeveelheidIngesteld = 0 Then
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text = ""
        Else
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text = Format(InMem_Samenstelling(iMemRow).HoeveelheidIngesteld, "0.0")
        End If

        ' Row total is count times amount, for example 2 times 50.0 gives 100.0; it is blank when
        ' either factor is 0.
        If InMem_Samenstelling(iMemRow).Aantal * InMem_Samenstelling(iMemRow).HoeveelheidIngesteld = 0 Then
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_HoeveelheidIngesteldTotaal).Text = ""
        Else
            lv.Items(iRowNo).SubItems(LvCols.Samenstelling_HoeveelheidIngesteldTotaal).Text = Format(InMem_Samenstelling(iMemRow).Aantal * InMem_Samenstelling(iMemRow).HoeveelheidIngesteld, "0.0")
        End If

    End Sub

    ''' <summary>
    ''' Returns the optimised amount of the first composition record with this product code, or 0
    ''' when no record has it.
    ''' </summary>
    Public Function gfunc_Samenstelling_GetOptimValue(ByVal strProductcode As String) As Double

        Dim i As Integer
        Dim dHoeveelheidOptimalisatie As Double

        For i = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(i).ProductCode = strProductcode Then
                dHoeveelheidOptimalisatie = InMem_Samenstelling(i).HoeveelhedenOptimalisatie
                Exit For
            End If
        Next

        gfunc_Samenstelling_GetOptimValue = dHoeveelheidOptimalisatie

    End Function

    ''' <summary>
    ''' Selects the first row whose product-code cell matches and scrolls it into view; other rows
    ''' that were selected stay selected.
    ''' </summary>
    Public Sub gsub_Samenstelling_SelectRowOnProductCode(ByVal LvSelectedProducten As ListView, ByVal strProductCode As String)

        Dim i As Integer

        For i = 0 To LvSelectedProducten.Items.Count - 1
            If LvSelectedProducten.Items(i).SubItems(LvCols.Samenstelling_ProductCode).Text = strProductCode Then
                LvSelectedProducten.Items(i).Selected() = True
                LvSelectedProducten.EnsureVisible(i)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' True when any row's product-code cell equals the code; used after a list rebuild to decide
    ''' whether a remembered code can still be selected.
    ''' </summary>
    Public Function gsub_Samenstelling_IsInListview(ByVal LvSelectedProducten As ListView, ByVal strProductCode As String) As Boolean

        Dim i As Integer

        For i = 0 To LvSelectedProducten.Items.Count - 1
            If LvSelectedProducten.Items(i).SubItems(LvCols.Samenstelling_ProductCode).Text = strProductCode Then
                gsub_Samenstelling_IsInListview = True
                Exit Function
            End If
        Next

        gsub_Samenstelling_IsInListview = False

    End Function

    ''' <summary>
    ''' Shows a message and returns True when nothing is selected, so the caller can stop before
    ''' reading SelectedItems(0).
    ''' </summary>
    Public Function gfunc_Samenstelling_Nothing_Selected(ByVal Lv_Samenstelling As ListView) As Boolean

        If Lv_Samenstelling.SelectedItems.Count < 1 Then

            MsgBox("Geen selectie. Selecteer eerst een regel.", vbOKOnly, "Geen selectie")
            gfunc_Samenstelling_Nothing_Selected = True
        Else
            gfunc_Samenstelling_Nothing_Selected = False

        End If
    End Function

    ''' <summary>
    ''' Shows a message and returns True when more than one row is selected, for actions that work
    ''' on a single row.
    ''' </summary>
    Public Function gfunc_Samenstelling_More_Than_One_Selected(ByVal Lv_Samenstelling As ListView) As Boolean

        If Lv_Samenstelling.SelectedItems.Count > 1 Then

            MsgBox("U mag maar 1 regel selecteren.", vbOKOnly, "Selectie niet mogelijk")
            gfunc_Samenstelling_More_Than_One_Selected = True

        Else
            gfunc_Samenstelling_More_Than_One_Selected = False

        End If

    End Function

    ''' <summary>
    ''' Appends a product with count 1 and amounts and bounds 0; a code already in the composition
    ''' is left as it is, which keeps product codes unique in memory.
    ''' </summary>
    Public Sub gsub_Samenstelling_AddNewProduct(ByVal strProductCode As String)

        Dim i As Integer

        For i = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(i).ProductCode = strProductCode Then
                Exit Sub
            End If
        Next

        gint_Samenstelling_LaatsteRecord = gint_Samenstelling_LaatsteRecord + 1

        With InMem_Samenstelling(gint_Samenstelling_LaatsteRecord)
            .ProductCode = strProductCode
            .Aantal = 1
            .HoeveelhedenOptimalisatie = 0
            .HoeveelheidIngesteld = 0
            .Min = 0
            .Max = 0
        End With

    End Sub

    ''' <summary>
    ''' Adds the product selected in the product list to the composition, then rebuilds the
    ''' composition list, selects the new row and puts its first visible cell into edit mode; the
    ''' order matters because selecting and editing work on list rows that exist only after the
    ''' rebuild.
    ''' </summary>
    Public Sub gsub_Samenstelling_AddNewProduct_From_Producten_LV_Selection(ByVal LvProducten As ListView, ByVal LvSelectedProducten As ListView)

        Dim strProductCode As String
        strProductCode = gfunc_LV_GetFIrstSelectedSubitem(LvProducten, LvCols.Producten_ProductCode)

        If strProductCode <> "" Then
            gsub_Samenstelling_AddNewProduct(strProductCode)
            gsub_Samenstelling_PopulateLV(LvSelectedProducten)
            gsub_Samenstelling_SelectRowOnProductCode(LvSelectedProducten, strProductCode)
            SelectFirstVisibleColOf(LvSelectedProducten)
        Else
            MsgBox("Selecteer eerst een product.")
        End If

    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the selected composition row, then rebuilds the list and
    ''' reselects: the code the dialog returns if it is still listed, otherwise the row at the old
    ''' index, moved up to the last row if the list became shorter. Finally the nutrient list is
    ''' recomputed for the new selection.
    ''' </summary>
    Public Sub gsub_Samenstelling_Dialoog_Hoeveelheid_Wijzigen(ByVal Lv_Samenstelling As ListView, ByVal LvNutrienten As ListView, ByVal lblStatLoader As ToolStripStatusLabel)

        ' De GUI bestaat uit de volgende objecten
        '
        ' frm_Samenstelling_Wijzigen       ' Form waar de product(en) i.c.m. aantal en hoeveelheid worden bewerkt

        Dim strProductCode As String
        Dim iRowIndex As Integer

        ' Column 1 is LvCols.Samenstelling_ProductCode; an empty result means no row is selected
        ' and the method does nothing.
        strProductCode = gfunc_LV_GetFIrstSelectedSubitem(Lv_Samenstelling, 1)

        If strProductCode <> "" Then

            ' Onthoud de index van de geselecteerde rij, om de nieuwe rij geselecteerd te houden.

            iRowIndex = Lv_Samenstelling.SelectedItems.Item(0).Index

            ' Parameter meegeven naar formulier

            frm_Samenstelling_Wijzigen.SetProductCode(strProductCode)

            ' Formulier activeren

            frm_Samenstelling_Wijzigen.ShowDialog()

            ' Haal resultaat op van formulier (dezelfde code of nieuw)

            strProductCode = frm_Samenstelling_Wijzigen.GetNewProductCode()

            ' Herlaad productcodes met hoeveelheden in formulier

            gsub_Samenstelling_PopulateLV(Lv_Samenstelling)

            If gsub_Samenstelling_IsInListview(Lv_Samenstelling, strProductCode) = True Then
                gsub_Samenstelling_SelectRowOnProductCode(Lv_Samenstelling, strProductCode)
            Else
                ' Example: with row index 4 of 5 rows selected and one row removed in the dialog,
                ' 4 + 1 > 4 moves the index to 3, the new last row; an empty list gives -1 and the
                ' test below then selects nothing.
                If iRowIndex + 1 > Lv_Samenstelling.Items.Count Then
                    iRowIndex = Lv_Samenstelling.Items.Count - 1
                End If

                If iRowIndex >= 0 And iRowIndex + 1 <= Lv_Samenstelling.Items.Count Then
                    strProductCode = Lv_Samenstelling.Items(iRowIndex).SubItems(LvCols.Samenstelling_ProductCode).Text
                    gsub_Samenstelling_SelectRowOnProductCode(Lv_Samenstelling, strProductCode)
                End If
            End If

            ' Populate LvNutrienten

            gsub_Nutrienten_LV_Populate(LvNutrienten, Lv_Samenstelling, lblStatLoader, "")

        End If


    End Sub

    ''' <summary>
    ''' Removes the first record with this code by copying every later record one slot down, field
    ''' by field, and lowering the count by one. Example: records A, B, C with B deleted become A, C
    ''' with a count of 2. A code that is not present changes nothing.
    ''' </summary>
    Public Sub gsub_Samenstelling_DeleteProductcode(ByVal strProductCode As String)

        Dim i As Integer
        Dim inx As Integer

        For i = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(i).ProductCode = strProductCode Then
                inx = i
                ' Each pass moves record ii + 1 into slot ii, walking upward through the array, so
                ' every record is copied before its own slot is overwritten.
                For ii = inx To gint_Samenstelling_LaatsteRecord
                    InMem_Samenstelling(ii).ProductCode = InMem_Samenstelling(ii + 1).ProductCode
                    InMem_Samenstelling(ii).Aantal = InMem_Samenstelling(ii + 1).Aantal
                    InMem_Samenstelling(ii).HoeveelheidIngesteld = InMem_Samenstelling(ii + 1).HoeveelheidIngesteld
                    InMem_Samenstelling(ii).HoeveelhedenOptimalisatie = InMem_Samenstelling(ii + 1).HoeveelhedenOptimalisatie
                    InMem_Samenstelling(ii).UseMin = InMem_Samenstelling(ii + 1).UseMin
                    InMem_Samenstelling(ii).UseMax = InMem_Samenstelling(ii + 1).UseMax
                    InMem_Samenstelling(ii).Min = InMem_Samenstelling(ii + 1).Min
                    InMem_Samenstelling(ii).Max = InMem_Samenstelling(ii + 1).Max
                Next
                gint_Samenstelling_LaatsteRecord = gint_Samenstelling_LaatsteRecord - 1
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes every selected composition row from memory by product code, rebuilds the list and
    ''' selects the row now at the first selected row's old index, or the last row if the list
    ''' became shorter. At least one row must be selected, because SelectedItems.Item(0) throws
    ''' otherwise.
    ''' </summary>
    Public Sub gsub_Samenstelling_DeleteSelected(ByVal LvSelectedProducten As ListView)

        Dim i As Integer
        Dim iRowIndex As Integer

        ' Onthoud de index van de geselecteerde rij, om de nieuwe rij geselecteerd te houden.

        iRowIndex = LvSelectedProducten.SelectedItems.Item(0).Index

        ' Only memory changes inside this loop, not the list, so the Selected flags and indexes it
        ' walks stay valid until the rebuild below.
        For i = 0 To LvSelectedProducten.Items.Count - 1
            If LvSelectedProducten.Items(i).Selected Then
                gsub_Samenstelling_DeleteProductcode(LvSelectedProducten.Items(i).SubItems(LvCols.Samenstelling_ProductCode).Text)
            End If
        Next

        gsub_Samenstelling_PopulateLV(LvSelectedProducten)

        If iRowIndex + 1 > LvSelectedProducten.Items.Count Then
            iRowIndex = LvSelectedProducten.Items.Count - 1
        End If

        If iRowIndex >= 0 And iRowIndex + 1 <= LvSelectedProducten.Items.Count Then
            Dim strProductCode As String
            strProductCode = LvSelectedProducten.Items(iRowIndex).SubItems(LvCols.Samenstelling_ProductCode).Text
            gsub_Samenstelling_SelectRowOnProductCode(LvSelectedProducten, strProductCode)

        End If

    End Sub

    ''' <summary>
    ''' Shows the app-starting cursor and restarts the form's 500 ms timer; switching the timer off
    ''' before on restarts its countdown, so calls made inside a long loop keep pushing its next
    ''' tick back.
    ''' </summary>
    Public Sub SetCursorInWaitState(ByVal f As frm_Start)

        f.tmr_WaitStateOFF.Enabled = False
        f.tmr_WaitStateOFF.Interval = 500
        f.tmr_WaitStateOFF.Enabled = True

        f.Cursor = Cursors.AppStarting

    End Sub

    ''' <summary>
    ''' Recomputes nutrient totals for either one product (strProductCode set) or all selected
    ''' composition rows, builds one row per listed nutrient plus a weight row, writes the totals
    ''' into matching rules, and hands each row to the slow writer and to
    ''' frm_Start.UpdateRekenregels. It returns at once when RecalcMode is 1, when the inputs give
    ''' the same key as the last run, or when another call is still running; in that last case it
    ''' asks the running call to stop and schedules a rerun through a timer.
    ''' </summary>
    Public Sub gsub_Nutrienten_LV_Populate(ByVal lv_Nutrienten As cls_ListViewEditable, ByVal lv_Samenstelling As cls_ListViewEditable, ByVal lblStatLoader As ToolStripLabel, ByVal strProductCode As String)

        If RecalcMode <> 1 Then
            ' Static locals keep their values between calls, which makes running a re-entrancy
            ' guard: Application.DoEvents inside the loops lets UI events call this method again
            ' while a run is still in progress.
            Static running As Boolean = False
            Static stoprun As Boolean = False

            ' A second call sets stoprun, which the running call checks after each product and
            ' each nutrient, and arms the repopulate timer at 500 ms; the interrupted run then
            ' clears LastCacheKey so the rerun is not skipped as a duplicate.
            If running = True Then
                frm_Start.tmr_Launch_Nutrienten_Repopulate.Interval = 500
                frm_Start.tmr_Launch_Nutrienten_Repopulate.Enabled = True
                stoprun = True
                Application.DoEvents()
                Exit Sub
            End If
            running = True

            Dim NumOfSelectedItems As Integer
            ' Holds the product codes to total; a single product uses slot 0, otherwise the array
            ' is resized to the selection count (which leaves one spare slot) and filled in
            ' selection order.
            Dim strSelectedProducts(1) As Object

            NumOfSelectedItems = 0

            If strProductCode <> "" Then
                NumOfSelectedItems = 1
                strSelectedProducts(NumOfSelectedItems - 1) = strProductCode
            Else
                NumOfSelectedItems = lv_Samenstelling.SelectedItems.Count
                ReDim strSelectedProducts(NumOfSelectedItems)
                gsub_Nutrienten_GetProducts_From_Samenstelling(lv_Samenstelling, NumOfSelectedItems, strSelectedProducts)
            End If

            Dim strCacheKey As String

            ' The P and S prefixes keep single-product keys apart from selection keys. Example:
            ' one selected row A showing 50.0 and 100.0 with a blank optimised total gives "SA
            ' 50.0 100.0 ;".
            If strProductCode <> "" Then
                strCacheKey = "P" & gfunc_Producten_CacheKey(strProductCode, lv_Samenstelling)
            Else
                strCacheKey = "S" & gfunc_Nutrienten_CacheKey(lv_Samenstelling, NumOfSelectedItems, strSelectedProducts)
            End If

            ' An identical key means the same products with the same displayed amounts, so the
            ' previous results still stand and nothing is recomputed.
            If LastCacheKey <> "" And LastCacheKey = strCacheKey Then
                running = False
                Exit Sub
            Else
                LastCacheKey = strCacheKey
            End If

            lblStatLoader.Text = "Bezig met laden..."
            lblStatLoader.Visible = True

            ' De gebruikte velden

            Dim iAnalyseGemeten As Double
            Dim iHoeveelheidInvoer As Double
            Dim iHoeveelheidOptimalisatie As Double
            Dim iAantal As Double
            Dim strCurrentProduct As String

            iAnalyseGemeten = 0
            iHoeveelheidInvoer = 0
            iHoeveelheidOptimalisatie = 0
            iAantal = 0
            strCurrentProduct = ""

            Dim dt_nutrienten As DataTable
            ' Only nutrients whose tonen field is -1 (True in an Access yes/no field) are listed,
            ' ordered by sort order and then name; after the first call the table comes from the
            ' query cache.
            dt_nutrienten = gfunc_dt_get("nutrienten", "select * from nutrienten where tonen=-1 order by sorteerorder, Nederlandse_Nutrientnaam")

            Dim nut_row As DataRow

            ' Set length according to number of columns

            Dim BlockScreenString(dt_nutrienten.Columns.Count) As String

            ' The row array above has one slot per table column plus one; because the writer reads
            ' slots 0 to 7, the nutrienten table needs at least seven columns.
            Dim iCountAllDataCols As Integer
            Dim iMemRow As Integer
            iCountAllDataCols = 0
            iMemRow = 0

            ' Reset Slow_Writer in geheugen

            gsub_Nutrienten_Reset_Slow_writer()

            ' One list row per nutrient; the same row array is reused for every nutrient, and only
            ' the code, name, per-reference value and unit are reset at the start of each.
            For Each nut_row In dt_nutrienten.Rows

                iCountAllDataCols = iCountAllDataCols + 1

                lblStatLoader.Text = "Bezig met berekenen... " & CStr(iCountAllDataCols)

                SetCursorInWaitState(frm_Start)

                BlockScreenString(LvCols.Nutrienten_LogicalRow) = CStr(iCountAllDataCols)
                BlockScreenString(LvCols.Nutrienten_Nutrientcode) = CStr(nut_row(4))
                BlockScreenString(LvCols.Nutrienten_Omschrijving) = CStr(nut_row(1))
                BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = ""
                BlockScreenString(LvCols.Nutrienten_Eenheid) = CStr(nut_row(2))

                ' Zoek rekenregel van deze Nutrientcode

                iMemRow = 0

                ' Finds the rule for this nutrient so the totals can be written into it; iMemRow 0
                ' means the nutrient has no rule.
                For iMem = 1 To gint_Rekenregels_LaatsteRecord
                    If InMem_Rekenregels(iMem).NutrientCode = nut_row(4) Then
                        iMemRow = iMem
                        Exit For
                    End If
                Next

                Dim TotaalAnalyse As Double
                Dim TotaalInvoer As Double
                Dim TotaalOptimalisatie As Double
                Dim TotaalOptimalisatieTotaal As Double
                Dim TotaalInvoerTotaal As Double

                ' Totals restart at 0 for each nutrient and add up over all selected products.
                TotaalAnalyse = 0
                TotaalInvoer = 0
                TotaalOptimalisatie = 0
                TotaalOptimalisatieTotaal = 0
                TotaalInvoerTotaal = 0

                For k = 0 To NumOfSelectedItems - 1

                    strCurrentProduct = CStr(strSelectedProducts(k))

                    Dim dt_NutGehaltes As DataTable
                    ' Selects this nutrient's column (field name from nut_row(4), bracket-quoted)
                    ' and the reference amount hoeveelheid for one product; each product-and-query
                    ' pair is cached separately.
                    dt_NutGehaltes = gfunc_dt_get_ByProductCode("nutrienten", "select " & QuoteColumnName(CStr(nut_row(4))) & ", hoeveelheid from NutrientGehaltes where productcode = ?", strCurrentProduct)

                    iHoeveelheidInvoer = 0
                    iHoeveelheidOptimalisatie = 0
                    ' A product not found in the composition counts once with zero amounts, so it
                    ' adds to the per-reference total but not to the entered or optimised totals.
                    iAantal = 1

                    Dim dt_NutGehaltes_row As DataRow

                    ' Zoek ingevulde hoeveelheden op

                    For ii = 1 To gint_Samenstelling_LaatsteRecord
                        If InMem_Samenstelling(ii).ProductCode = strCurrentProduct Then
                            iHoeveelheidInvoer = InMem_Samenstelling(ii).HoeveelheidIngesteld
                            iHoeveelheidOptimalisatie = InMem_Samenstelling(ii).HoeveelhedenOptimalisatie
                            iAantal = InMem_Samenstelling(ii).Aantal
                            Exit For
                        End If
                    Next

                    For Each dt_NutGehaltes_row In dt_NutGehaltes.Rows

                        iAnalyseGemeten = CDbl(dt_NutGehaltes_row(1))

                        Try
                            ' Per-reference values are summed unscaled; a value that cannot be
                            ' added, such as a database null, is skipped by the empty Catch.
                            TotaalAnalyse = TotaalAnalyse + dt_NutGehaltes_row(0)
                        Catch ex As Exception
                        End Try

                        ' The per-reference column is filled only for a single product; with
                        ' several products it shows "nvt ".
                        If strProductCode <> "" Or NumOfSelectedItems = 1 Then
                            BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = Format(TotaalAnalyse, "0.00000")
                        Else
                            BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "nvt "
                        End If

                        Try
                            ' Scales the per-reference value to the entered amount: value /
                            ' reference amount * entered amount. Example: 8 per 100 with 50
                            ' entered adds 4.
                            TotaalInvoer = TotaalInvoer + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidInvoer
                        Catch ex As Exception
                        End Try

                        Try
                            ' Same as above times the count; with a count of 2 the example adds 8.
                            TotaalInvoerTotaal = TotaalInvoerTotaal + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidInvoer * iAantal
                        Catch ex As Exception
                        End Try

                        BlockScreenString(LvCols.Nutrienten_HoeveelheidInvoerTotaal) = Format(TotaalInvoerTotaal, "0.00000")

                        Try
                            ' Optimised totals follow the same formula with the optimised amount:
                            ' 8 per 100 with 60 optimised adds 4.8, and 9.6 with a count of 2.
                            TotaalOptimalisatie = TotaalOptimalisatie + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidOptimalisatie
                        Catch ex As Exception
                        End Try

                        Try
                            TotaalOptimalisatieTotaal = TotaalOptimalisatieTotaal + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidOptimalisatie * iAantal
                        Catch ex As Exception
                        End Try

                        BlockScreenString(LvCols.Nutrienten_HoeveelheidOptimTotaal) = Format(TotaalOptimalisatieTotaal, "0.00000")

                        ' Rekenregel bijwerken

                        If iMemRow > 0 Then
                            ' The rule receives the running totals after every database row, so
                            ' once the product loop ends it holds the totals over all selected
                            ' products.
                            InMem_Rekenregels(iMemRow).HvAna = TotaalAnalyse
                            InMem_Rekenregels(iMemRow).HvUsrT = TotaalInvoerTotaal
                            InMem_Rekenregels(iMemRow).HvOptT = TotaalOptimalisatieTotaal
                        End If

                    Next

                    ' Checked after each product and again after each nutrient, so a newer call
                    ' can end this run within one product's work.
                    If stoprun Then
                        Exit For
                    End If

                    ' Lets the UI repaint and handle input between products, which is also how a
                    ' second call can arrive and set stoprun.
                    Application.DoEvents()

                Next

                ' The slow writer drops the row when it fails Nutrienten_Filter, while the start
                ' form receives every row regardless of the filter.
                gsub_Nutrienten_AddTo_slow_writer(BlockScreenString)
                frm_Start.UpdateRekenregels(BlockScreenString)

                If stoprun Then
                    Exit For
                End If

            Next

            ' Bereken gewicht product

            iHoeveelheidInvoer = 0
            ' Product weight over the selection: entered amount times count and optimised amount
            ' times count, summed. Example: 50 × 2 plus 30 × 1 gives 130.
            iHoeveelheidOptimalisatie = 0

            For k = 0 To NumOfSelectedItems - 1

                strCurrentProduct = CStr(strSelectedProducts(k))

                For ii = 1 To gint_Samenstelling_LaatsteRecord
                    If InMem_Samenstelling(ii).ProductCode = strCurrentProduct Then
                        iHoeveelheidInvoer = iHoeveelheidInvoer + (InMem_Samenstelling(ii).HoeveelheidIngesteld * InMem_Samenstelling(ii).Aantal)
                        iHoeveelheidOptimalisatie = iHoeveelheidOptimalisatie + (InMem_Samenstelling(ii).HoeveelhedenOptimalisatie * InMem_Samenstelling(ii).Aantal)
                        Exit For
                    End If
                Next

            Next

            ' Write total weight record

            iCountAllDataCols = iCountAllDataCols + 1

            BlockScreenString(LvCols.Nutrienten_LogicalRow) = CStr(iCountAllDataCols)
            ' The extra GEWICHT row shows 100 as its per-reference value for a single product,
            ' matching the fixed HvAna of 100 given to a GEWICHT rule below.
            BlockScreenString(LvCols.Nutrienten_Nutrientcode) = "GEWICHT"
            BlockScreenString(LvCols.Nutrienten_Omschrijving) = "Gewicht product"
            If strProductCode <> "" Or NumOfSelectedItems = 1 Then
                BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "100"
            Else
                BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "nvt "
            End If
            BlockScreenString(LvCols.Nutrienten_HoeveelheidInvoerTotaal) = Format(iHoeveelheidInvoer, "0.00000")
            BlockScreenString(LvCols.Nutrienten_HoeveelheidOptimTotaal) = Format(iHoeveelheidOptimalisatie, "0.00000")
            BlockScreenString(LvCols.Nutrienten_Eenheid) = "g"

            ' Zoek rekenregel van deze Nutrientcode

            iMemRow = 0

            For iMem = 1 To gint_Rekenregels_LaatsteRecord
                If InMem_Rekenregels(iMem).NutrientCode = "GEWICHT" Then
                    iMemRow = iMem
                    Exit For
                End If
            Next

            If iMemRow > 0 Then
                InMem_Rekenregels(iMemRow).HvAna = 100
                InMem_Rekenregels(iMemRow).HvUsrT = iHoeveelheidInvoer
                InMem_Rekenregels(iMemRow).HvOptT = iHoeveelheidOptimalisatie
            End If

            gsub_Nutrienten_AddTo_slow_writer(BlockScreenString)

            ' Mono plays in the background and a missing file then ends the process past this Try.
            If Not stoprun AndAlso Werkblad.NotifyDatabaseReady AndAlso IO.File.Exists(AudioDbReadyFile) Then
                Try
                    My.Computer.Audio.Play(AudioDbReadyFile, AudioPlayMode.Background)
                Catch ex As Exception
                End Try
            End If

            frm_Start.UpdateRekenregels(BlockScreenString)

            ' After an interruption the key is cleared so the timer's rerun recomputes, and the
            ' status label shows how many rows were reached.
            If stoprun Then
                LastCacheKey = ""
                lblStatLoader.Text = "Afgebroken... " & CStr(iCountAllDataCols)
            Else
                lblStatLoader.Text = ""
            End If

            ' Both guard flags are reset at the end of a run, including an interrupted one, so the
            ' next call starts a fresh run.
            stoprun = False
            running = False

        End If

    End Sub

    ''' <summary>
    ''' Copies records 0 to the current count of both arrays, and both counts, into the backup;
    ''' structures are value types, so each assignment copies the record instead of sharing it.
    ''' </summary>
    Public Sub MEMBackup()

        'For Rejected changes.

        For i As Integer = 0 To gint_Rekenregels_LaatsteRecord
            InMem_RekenregelsBackup(i) = InMem_Rekenregels(i)
        Next
        gint_RekenregelsBackup_LaatsteRecord = gint_Rekenregels_LaatsteRecord

        For Z As Integer = 0 To gint_Samenstelling_LaatsteRecord
            InMem_SamenstellingBackup(Z) = InMem_Samenstelling(Z)
        Next
        gint_SamenstellingBackup_LaatsteRecord = gint_Samenstelling_LaatsteRecord

    End Sub

    ''' <summary>
    ''' Copies the backup over records 0 to the backup count and restores both counts; live records
    ''' above the restored count stay in the array but fall outside every loop.
    ''' </summary>
    Public Sub MEMRestore()

        'For Rejected changes.

        For i As Integer = 0 To gint_RekenregelsBackup_LaatsteRecord
            InMem_Rekenregels(i) = InMem_RekenregelsBackup(i)
        Next
        gint_Rekenregels_LaatsteRecord = gint_RekenregelsBackup_LaatsteRecord

        For Z As Integer = 0 To gint_SamenstellingBackup_LaatsteRecord
            InMem_Samenstelling(Z) = InMem_SamenstellingBackup(Z)
        Next
        gint_Samenstelling_LaatsteRecord = gint_SamenstellingBackup_LaatsteRecord

    End Sub

    ''' <summary>
    ''' Computes, for one product and one nutrient field name, the same totals as the nutrient
    ''' refresh and writes them into the matching rule, then sets the GEWICHT rule from that
    ''' product's entered and optimised weight. Nothing is sent to a list or to the start form.
    ''' </summary>
    Public Sub NutrientenFromProduct_Get(ByVal strProductCode As String, ByVal strNutrientNaam As String)

        ' Lokalen resetten

        Dim NumOfSelectedItems As Integer
        Dim strSelectedProducts(1) As Object

        NumOfSelectedItems = 0
        NumOfSelectedItems = 1
        strSelectedProducts(NumOfSelectedItems - 1) = strProductCode

        ' De gebruikte velden

        Dim iAnalyseGemeten As Double
        Dim iHoeveelheidInvoer As Double
        Dim iHoeveelheidOptimalisatie As Double
        Dim iAantal As Double
        Dim strCurrentProduct As String

        iAnalyseGemeten = 0
        iHoeveelheidInvoer = 0
        iHoeveelheidOptimalisatie = 0
        iAantal = 0
        strCurrentProduct = ""

        Dim dt_nutrienten As DataTable
        ' Single quotes in the name are doubled so the value stays one SQL string literal; the
        ' full query text is also the cache key.
        dt_nutrienten = gfunc_dt_get("nutrienten", "select * from nutrienten where veldnaam = '" & Replace(strNutrientNaam, "'", "''") & "' order by sorteerorder, Nederlandse_Nutrientnaam")

        Dim nut_row As DataRow

        ' Set length according to number of columns

        Dim BlockScreenString(dt_nutrienten.Columns.Count) As String

        Dim iCountAllDataCols As Integer
        Dim iMemRow As Integer
        iCountAllDataCols = 0
        iMemRow = 0

        For Each nut_row In dt_nutrienten.Rows

            iCountAllDataCols = iCountAllDataCols + 1

            BlockScreenString(LvCols.Nutrienten_LogicalRow) = CStr(iCountAllDataCols)
            BlockScreenString(LvCols.Nutrienten_Nutrientcode) = CStr(nut_row(4))
            BlockScreenString(LvCols.Nutrienten_Omschrijving) = CStr(nut_row(1))
            BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = ""
            BlockScreenString(LvCols.Nutrienten_Eenheid) = CStr(nut_row(2))

            ' Zoek rekenregel van deze Nutrientcode

            iMemRow = 0

            ' Same rule lookup as in the refresh; only a nutrient that already has a rule is
            ' updated.
            For iMem = 1 To gint_Rekenregels_LaatsteRecord
                If InMem_Rekenregels(iMem).NutrientCode = nut_row(4) Then
                    iMemRow = iMem
                    Exit For
                End If
            Next

            Dim TotaalAnalyse As Double
            Dim TotaalInvoer As Double
            Dim TotaalOptimalisatie As Double
            Dim TotaalOptimalisatieTotaal As Double
            Dim TotaalInvoerTotaal As Double

            TotaalAnalyse = 0
            TotaalInvoer = 0
            TotaalOptimalisatie = 0
            TotaalOptimalisatieTotaal = 0
            TotaalInvoerTotaal = 0

            For k = 0 To NumOfSelectedItems - 1

                strCurrentProduct = CStr(strSelectedProducts(k))

                Dim dt_NutGehaltes As DataTable
                dt_NutGehaltes = gfunc_dt_get_ByProductCode("nutrienten", "select " & QuoteColumnName(CStr(nut_row(4))) & ", hoeveelheid from NutrientGehaltes where productcode = ?", strCurrentProduct)

                iHoeveelheidInvoer = 0
                iHoeveelheidOptimalisatie = 0
                iAantal = 1

                Dim dt_NutGehaltes_row As DataRow

                ' Zoek ingevulde hoeveelheden op

                For ii = 1 To gint_Samenstelling_LaatsteRecord
                    If InMem_Samenstelling(ii).ProductCode = strCurrentProduct Then
                        iHoeveelheidInvoer = InMem_Samenstelling(ii).HoeveelheidIngesteld
                        iHoeveelheidOptimalisatie = InMem_Samenstelling(ii).HoeveelhedenOptimalisatie
                        iAantal = InMem_Samenstelling(ii).Aantal
                        Exit For
                    End If
                Next

                For Each dt_NutGehaltes_row In dt_NutGehaltes.Rows

                    iAnalyseGemeten = CDbl(dt_NutGehaltes_row(1))

                    ' Per-reference values are added unscaled, and a value that cannot be
                    ' converted is skipped by the empty Catch.
                    Try
                        TotaalAnalyse = TotaalAnalyse + dt_NutGehaltes_row(0)
                    Catch ex As Exception
                    End Try

                    If strProductCode <> "" Or NumOfSelectedItems = 1 Then
                        BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = Format(TotaalAnalyse, "0.00000")
                    Else
                        BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "nvt "
                    End If

                    Try
                        TotaalInvoer = TotaalInvoer + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidInvoer
                    Catch ex As Exception
                    End Try

                    Try
                        TotaalInvoerTotaal = TotaalInvoerTotaal + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidInvoer * iAantal
                    Catch ex As Exception
                    End Try

                    BlockScreenString(LvCols.Nutrienten_HoeveelheidInvoerTotaal) = Format(TotaalInvoerTotaal, "0.00000")

                    Try
                        TotaalOptimalisatie = TotaalOptimalisatie + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidOptimalisatie
                    Catch ex As Exception
                    End Try

                    Try
                        TotaalOptimalisatieTotaal = TotaalOptimalisatieTotaal + dt_NutGehaltes_row(0) / iAnalyseGemeten * iHoeveelheidOptimalisatie * iAantal
                    Catch ex As Exception
                    End Try

                    BlockScreenString(LvCols.Nutrienten_HoeveelheidOptimTotaal) = Format(TotaalOptimalisatieTotaal, "0.00000")

                    If iMemRow > 0 Then
                        ' With one product the rule ends up holding that product's totals, for
                        ' example HvUsrT 8 for 8 per 100, 50 entered and a count of 2.
                        InMem_Rekenregels(iMemRow).HvAna = TotaalAnalyse
                        InMem_Rekenregels(iMemRow).HvUsrT = TotaalInvoerTotaal
                        InMem_Rekenregels(iMemRow).HvOptT = TotaalOptimalisatieTotaal
                    End If

                Next

            Next

        Next

        ' Bereken gewicht product

        iHoeveelheidInvoer = 0
        iHoeveelheidOptimalisatie = 0

        For k = 0 To NumOfSelectedItems - 1

            strCurrentProduct = CStr(strSelectedProducts(k))

            For ii = 1 To gint_Samenstelling_LaatsteRecord
                If InMem_Samenstelling(ii).ProductCode = strCurrentProduct Then
                    ' With one product the weight is simply amount times count, for example 50 × 2
                    ' = 100.
                    iHoeveelheidInvoer = iHoeveelheidInvoer + (InMem_Samenstelling(ii).HoeveelheidIngesteld * InMem_Samenstelling(ii).Aantal)
                    iHoeveelheidOptimalisatie = iHoeveelheidOptimalisatie + (InMem_Samenstelling(ii).HoeveelhedenOptimalisatie * InMem_Samenstelling(ii).Aantal)
                    Exit For
                End If
            Next

        Next

        ' Write total weight record

        iCountAllDataCols = iCountAllDataCols + 1

        BlockScreenString(LvCols.Nutrienten_LogicalRow) = CStr(iCountAllDataCols)
        BlockScreenString(LvCols.Nutrienten_Nutrientcode) = "GEWICHT"
        BlockScreenString(LvCols.Nutrienten_Omschrijving) = "Gewicht product"
        If strProductCode <> "" Or NumOfSelectedItems = 1 Then
            BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "100"
        Else
            BlockScreenString(LvCols.Nutrienten_Hoeveelheid) = "nvt "
        End If
        BlockScreenString(LvCols.Nutrienten_HoeveelheidInvoerTotaal) = Format(iHoeveelheidInvoer, "0.00000")
        BlockScreenString(LvCols.Nutrienten_HoeveelheidOptimTotaal) = Format(iHoeveelheidOptimalisatie, "0.00000")
        BlockScreenString(LvCols.Nutrienten_Eenheid) = "g"

        ' Zoek rekenregel van deze Nutrientcode

        iMemRow = 0

        For iMem = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(iMem).NutrientCode = "GEWICHT" Then
                iMemRow = iMem
                Exit For
            End If
        Next

        ' Optimalisatie in memory schrijven

        If iMemRow > 0 Then
            ' The GEWICHT rule gets 100 as its per-reference value and this product's weights as
            ' its totals.
            InMem_Rekenregels(iMemRow).HvAna = 100
            InMem_Rekenregels(iMemRow).HvUsrT = iHoeveelheidInvoer
            InMem_Rekenregels(iMemRow).HvOptT = iHoeveelheidOptimalisatie
        End If

    End Sub

    ''' <summary>
    ''' True only when every space-separated word of strWhatToFind occurs somewhere in
    ''' strWhereToSearch, ignoring case. Example: "vit c" against "Vitamine C" finds both words and
    ''' returns True; "vit d" returns False. An empty or all-blank search has no words and returns
    ''' False.
    ''' </summary>
    Public Function gfunc_FindMultipleSearchKeys(ByVal strWhatToFind As String, ByVal strWhereToSearch As String) As Boolean


        Dim strLocalWhatToFind As String

        ' Words are stored from index 1, with room for 100 words.
        Dim ColStrings(100) As String
        Dim ColStringsMax As Integer
        ColStringsMax = 0

        Dim pos As Integer
        Dim i As Integer
        Dim TrefferCount As Integer

        TrefferCount = 0

        strLocalWhatToFind = LCase(strWhatToFind)

        Do While 1 = 1

            ' Trimming on each pass collapses runs of spaces, so "a   b" yields the two words a
            ' and b.
            strLocalWhatToFind = Trim(strLocalWhatToFind)
            If strLocalWhatToFind = "" Then
                Exit Do
            End If

            pos = InStr(strLocalWhatToFind, " ")
            If pos = 0 And strLocalWhatToFind <> "" Then
                ColStringsMax = ColStringsMax + 1
                ColStrings(ColStringsMax) = strLocalWhatToFind
                Exit Do
            End If

            Dim strTemp As String

            strTemp = Left(strLocalWhatToFind, pos - 1)
            strLocalWhatToFind = Mid(strLocalWhatToFind, pos + 1)

            ColStringsMax = ColStringsMax + 1
            ColStrings(ColStringsMax) = strTemp

        Loop

        For i = 1 To ColStringsMax

            pos = InStr(LCase(strWhereToSearch), ColStrings(i))

            If pos > 0 Then
                TrefferCount = TrefferCount + 1
            End If

        Next

        ' Each word counts at most once because InStr only reports its first position, so equality
        ' with the word count means every word was found.
        If TrefferCount > 0 And TrefferCount = ColStringsMax Then
            gfunc_FindMultipleSearchKeys = True
        Else
            gfunc_FindMultipleSearchKeys = False
        End If

    End Function

    ''' <summary>
    ''' Appends one screen row at the next index from 1 upward, unless Nutrienten_Filter is set and
    ''' the row's code and description do not contain every filter word.
    ''' </summary>
    Public Sub gsub_Nutrienten_AddTo_slow_writer(ByVal Fields As Array)

        ' Zet de regel in het geheugen

        Dim bFieldMatch As Boolean
        bFieldMatch = True

        ' filter test m.b.t. Nutrienten_Filter.

        If Nutrienten_Filter <> "" Then
            Dim strTest As String
            ' Code and description joined with a space; a filter word can therefore match in
            ' either field.
            strTest = Fields(1) & " " & Fields(2)
            If gfunc_FindMultipleSearchKeys(Nutrienten_Filter, strTest) = False Then
                bFieldMatch = False
            End If
        End If

        ' plaats Fields in slow writer

        If bFieldMatch = True Then
            Nutrienten_slow_writer_lastrecord = Nutrienten_slow_writer_lastrecord + 1

            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 0) = Fields(0)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 1) = Fields(1)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 2) = Fields(2)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 3) = Fields(3)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 4) = Fields(4)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 5) = Fields(5)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 6) = Fields(6)
            struc_Nutrienten_slow_writer(Nutrienten_slow_writer_lastrecord, 7) = Fields(7)

        End If

    End Sub

    ''' <summary>
    ''' Both the read position and the count go to zero; rows already stored are not cleared and are
    ''' overwritten as new rows are added from index 1.
    ''' </summary>
    Public Sub gsub_Nutrienten_Reset_Slow_writer()

        ' Leegt de regels in het geheugen

        Nutrienten_slow_writer_Current = 0
        Nutrienten_slow_writer_lastrecord = 0

    End Sub

    ''' <summary>
    ''' Builds a text key from the selected composition rows: for each, its product code, entered
    ''' amount, total and optimised total as displayed, separated by spaces and ended with ";". Any
    ''' change in a displayed amount changes the key and forces a recompute.
    ''' </summary>
    Public Function gfunc_Nutrienten_CacheKey(ByVal lv_samenstelling As System.Windows.Forms.ListView, ByVal NumOfSelectedItems As Integer, ByRef strSelectedProducts As Array) As String

        Dim i As Integer
        Dim sName As String

        sName = ""

        ' Selection index i lines up with strSelectedProducts(i) because both were filled from
        ' SelectedItems in the same order.
        For i = 0 To NumOfSelectedItems - 1
            ' Set Productcode
            sName += strSelectedProducts(i) & " "
            ' Set Actieve hoeveelheid
            sName += lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text & " "
            ' Set Totaal hoeveelheid
            sName += lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidIngesteldTotaal).Text & " "
            ' Set optimalisatie in totaal
            sName += lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidOptimalisatieTotaal).Text & ";"
        Next

        gfunc_Nutrienten_CacheKey = sName

    End Function

    ''' <summary>
    ''' Builds the key for a single product: zeros for the three amounts, unless the product is
    ''' among the selected composition rows, whose displayed amounts then replace them. Example:
    ''' product X that is not selected gives "X 0 0 0;".
    ''' </summary>
    Public Function gfunc_Producten_CacheKey(ByVal strProduct As String, ByVal lv_samenstelling As System.Windows.Forms.ListView) As String

        Dim i As Integer
        Dim sName As String

        sName = ""

        ' Set Productcode
        sName = sName & strProduct & " "
        ' Set Actieve hoeveelheid
        sName = sName & "0 "
        ' Set Totaal hoeveelheid
        sName = sName & "0 "
        ' Set optimalisatie in totaal
        sName = sName & "0;"

        ' The first selected row with this code replaces the whole default key.
        For i = 0 To lv_samenstelling.SelectedItems.Count - 1
            If lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_ProductCode).Text = strProduct Then
                sName = ""
                ' Set Productcode
                sName = sName & strProduct & " "
                ' Set Actieve hoeveelheid
                sName = sName & lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidIngesteld).Text & " "
                ' Set Totaal hoeveelheid
                sName = sName & lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidIngesteldTotaal).Text & " "
                ' Set optimalisatie in totaal
                sName = sName & lv_samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_HoeveelheidOptimalisatieTotaal).Text & ";"
                Exit For
            End If
        Next


        gfunc_Producten_CacheKey = sName


    End Function

    ''' <summary>
    ''' Copies the product-code cell of the first NumOfSelectedItems selected rows into
    ''' strSelectedProducts in selection order; the array must have at least that many slots.
    ''' </summary>
    Public Sub gsub_Nutrienten_GetProducts_From_Samenstelling(ByVal lv_Samenstelling As System.Windows.Forms.ListView, ByVal NumOfSelectedItems As Integer, ByRef strSelectedProducts As Array)

        Dim i As Integer

        For i = 0 To NumOfSelectedItems - 1
            strSelectedProducts(i) = lv_Samenstelling.SelectedItems(i).SubItems(LvCols.Samenstelling_ProductCode).Text
        Next

    End Sub

    ''' <summary>
    ''' Always calls the full refresh; whether any work is done is decided inside
    ''' gsub_Nutrienten_LV_Populate by the cache key.
    ''' </summary>
    Public Sub gsub_Nutrienten_LV_RePopulate_If_Needed(ByVal Lv_Samenstelling As ListView, ByVal LvNutrienten As System.Windows.Forms.ListView, lblStatLoader As ToolStripStatusLabel)

        ' Function: Herlaad de nutrienten-lijst
        '
        ' Lv_Samenstelling
        ' LvNutrienten

        gsub_Nutrienten_LV_Populate(LvNutrienten, Lv_Samenstelling, lblStatLoader, "")

    End Sub

    ''' <summary>
    ''' Shows a message and returns True when no nutrient row is selected.
    ''' </summary>
    Public Function gfunc_Nutrienten_Nothing_Selected(ByVal Lv_Nutrienten As ListView) As Boolean

        If Lv_Nutrienten.SelectedItems.Count < 1 Then

            MsgBox("Geen selectie. Selecteer eerst een regel.", vbOKOnly, "Geen selectie")
            gfunc_Nutrienten_Nothing_Selected = True
        Else
            gfunc_Nutrienten_Nothing_Selected = False

        End If
    End Function

    ''' <summary>
    ''' Shows a message and returns True when more than one nutrient row is selected.
    ''' </summary>
    Public Function gfunc_Nutrienten_More_Than_One_Selected(ByVal Lv_Nutrienten As ListView) As Boolean

        If Lv_Nutrienten.SelectedItems.Count > 1 Then

            MsgBox("U mag maar 1 regel selecteren.", vbOKOnly, "Selectie niet mogelijk")
            gfunc_Nutrienten_More_Than_One_Selected = True

        Else
            gfunc_Nutrienten_More_Than_One_Selected = False

        End If

    End Function



    ''' <summary>
    ''' Lists every product ordered by description, optionally filtered: strSearch is split on
    ''' spaces, and a product is shown only when each word occurs in its code (exact case) or in its
    ''' description (any case).
    ''' </summary>
    Public Sub gsub_Producten_LV_Populate(ByVal lv As cls_ListViewEditable, ByVal strSearch As String)

        ' Read data van nutrientgehaltes

        Dim TSQLCmd As String
        TSQLCmd = "select productcode, Product_omschrijving from NutrientGehaltes order by Product_omschrijving"

        Dim rdr_product_sel As DataTable
        rdr_product_sel = gfunc_dt_get("nutrientgehaltes", TSQLCmd)

        Dim product_row As DataRow

        ' Vul de lijst met output van nutriënten database

        Dim ParseArr(2) As String
        Dim iRowIndex As Integer

        lv.Items.Clear()

        iRowIndex = 0

        For Each product_row In rdr_product_sel.Rows

            ' Called once per product, so the wait cursor stays up for the whole load.
            SetCursorInWaitState(frm_Start)

            ' The row number counts every product read, shown or not, so a filtered list shows
            ' numbers with gaps that still give the product's place in the full list.
            iRowIndex = iRowIndex + 1
            ParseArr(LvCols.Producten_LogicalRow) = CStr(iRowIndex)
            ParseArr(LvCols.Producten_ProductCode) = CStr(product_row(0))
            ParseArr(LvCols.Producten_Omschrijving) = CStr(product_row(1))

            ' Filter toepassen op zoek-argument

            If strSearch <> "" Then
                Dim strRemainder As String
                Dim srchArray(100) As String
                Dim isearchArray As Integer

                isearchArray = 0

                strRemainder = strSearch
                Dim pos As Integer
                ' Same word split as gfunc_FindMultipleSearchKeys: trimming collapses repeated
                ' spaces and words are stored from index 1.
                Do While 1 = 1

                    strRemainder = Trim(strRemainder)
                    If strRemainder = "" Then
                        Exit Do
                    End If

                    pos = InStr(strRemainder, " ")
                    If pos = 0 And strRemainder <> "" Then
                        isearchArray = isearchArray + 1
                        srchArray(isearchArray) = strRemainder
                        Exit Do
                    End If

                    Dim strTemp1 As String

                    strTemp1 = Left(strRemainder, pos - 1)
                    strRemainder = Mid(strRemainder, pos + 1)

                    isearchArray = isearchArray + 1
                    srchArray(isearchArray) = strTemp1

                Loop

                Dim iFound As Integer
                iFound = 0

                Dim iFoundMatch As Boolean
                iFoundMatch = False

                For i = 1 To isearchArray
                    Dim b1, b2 As Boolean
                    ' Example: the search "appel 12" shows a product with code 123 and description
                    ' Appelmoes, because "12" occurs in the code and "APPEL" in the upper-cased
                    ' description.
                    b1 = InStr("" & product_row(0), srchArray(i)) > 0
                    b2 = InStr("" & UCase(product_row(1)), UCase(srchArray(i))) > 0
                    If b1 Or b2 Then
                        iFoundMatch = True
                        iFound = iFound + 1
                    End If
                Next

                ' iFound counts words that matched in either field, so equality with the word
                ' count means all words matched.
                If iFoundMatch = True And iFound = isearchArray Then
                    Dim lvItem As New ListViewItem(ParseArr)
                    lv.Items.Add(lvItem)
                End If

            Else

                Dim lvItem As New ListViewItem(ParseArr)
                lv.Items.Add(lvItem)

            End If

        Next

    End Sub


    ''' <summary>
    ''' Shows a message and returns True when no product row is selected.
    ''' </summary>
    Public Function gfunc_Producten_Nothing_Selected(ByVal Lv_Samenstelling As ListView) As Boolean

        If Lv_Samenstelling.SelectedItems.Count < 1 Then

            MsgBox("Geen selectie. Selecteer eerst een regel.", vbOKOnly, "Geen selectie")
            gfunc_Producten_Nothing_Selected = True
        Else
            gfunc_Producten_Nothing_Selected = False

        End If
    End Function

    ''' <summary>
    ''' Shows a message and returns True when more than one product row is selected.
    ''' </summary>
    Public Function gfunc_Producten_More_Than_One_Selected(ByVal Lv_Samenstelling As ListView) As Boolean

        If Lv_Samenstelling.SelectedItems.Count > 1 Then

            MsgBox("U mag maar 1 regel selecteren.", vbOKOnly, "Selectie niet mogelijk")
            gfunc_Producten_More_Than_One_Selected = True

        Else
            gfunc_Producten_More_Than_One_Selected = False

        End If

    End Function

    ''' <summary>
    ''' Rebuilds the rules list from InMem_Rekenregels in record order, numbering rows from 1, with
    ''' zero values blanked and GEWICHT shown without a per-reference value.
    ''' </summary>
    Public Sub gsub_Rekenregels_PopulateLV(ByVal lv As cls_ListViewEditable, ByVal lv_samenstelling As System.Windows.Forms.ListView)

        ' Read Data into LV.
        lv.Items.Clear()

        Dim i As Integer
        Dim iCountVirtualRow As Integer

        iCountVirtualRow = 0

        For i = 1 To gint_Rekenregels_LaatsteRecord

            Dim BlockScreenString(10) As String

            iCountVirtualRow = iCountVirtualRow + 1

            BlockScreenString(LvCols.Rekenregels_LogicalRow) = CStr(iCountVirtualRow) ' Logical row, no color, no readonly
            BlockScreenString(LvCols.Rekenregels_Nutrientcode) = InMem_Rekenregels(i).NutrientCode ' NutrientCode text, no color, readonly
            BlockScreenString(LvCols.Rekenregels_Omschrijving) = InMem_Rekenregels(i).Omschrijving ' Omschrijving text, no color, no readonly
            ' Bounds are shown with default number conversion, not a fixed format, so 0.125 stays
            ' 0.125 here while the composition list rounds to one decimal; a bound of 0 shows as
            ' blank.
            BlockScreenString(LvCols.Rekenregels_Min) = IIf(InMem_Rekenregels(i).Min = 0, "", "" & InMem_Rekenregels(i).Min) ' Min, input color, readonly
            BlockScreenString(LvCols.Rekenregels_UseMin) = IIf(InMem_Rekenregels(i).UseMin, "Ja", "") ' Gebruik Min, no color, no readonly
            BlockScreenString(LvCols.Rekenregels_Max) = IIf(InMem_Rekenregels(i).Max = 0, "", "" & InMem_Rekenregels(i).Max) ' Max, input color, readonly
            BlockScreenString(LvCols.Rekenregels_UseMax) = IIf(InMem_Rekenregels(i).UseMax, "Ja", "") ' Gebruik Max, no color, no readonly
            ' With more than one composition row and focus away from the products panel, the
            ' per-reference value shows "nvt ", the same placeholder the nutrient refresh uses
            ' when several products are selected.
            If lv_samenstelling.Items.Count > 1 And Not (Start_CurrentControlFocus = Panels_Start.Producten_Panel) Then
                BlockScreenString(LvCols.Rekenregels_HvAna) = "nvt "
            Else
                BlockScreenString(LvCols.Rekenregels_HvAna) = Format(InMem_Rekenregels(i).HvAna, "0.00")
            End If
            BlockScreenString(LvCols.Rekenregels_HvUsrT) = Format(InMem_Rekenregels(i).HvUsrT, "0.00") ' Ingestelde hoeveelheid, input color, readonly
            BlockScreenString(LvCols.Rekenregels_HvOptT) = Format(InMem_Rekenregels(i).HvOptT, "0.00") ' HoevOpt, output color, readonly
            BlockScreenString(LvCols.Rekenregels_Eenheid) = InMem_Rekenregels(i).Eenheid ' Eenheid, no color, readonly

            ' Zero per-reference and optimised totals are blanked; the entered total is shown even
            ' when it is 0.00.
            If BlockScreenString(LvCols.Rekenregels_HvAna) = Format(0, "0.00") Then
                BlockScreenString(LvCols.Rekenregels_HvAna) = ""
            End If

            If BlockScreenString(LvCols.Rekenregels_HvOptT) = Format(0, "0.00") Then
                BlockScreenString(LvCols.Rekenregels_HvOptT) = ""
            End If

            If BlockScreenString(LvCols.Rekenregels_Eenheid) = Format(0, "0.00") Then
                BlockScreenString(LvCols.Rekenregels_Eenheid) = ""
            End If

            ' The GEWICHT rule always shows "nvt " as its per-reference value.
            If InMem_Rekenregels(i).NutrientCode = "GEWICHT" Then
                ' Geeft aan dat het de rekenregel GEWICHT betreft
                BlockScreenString(LvCols.Rekenregels_HvAna) = "nvt "
            End If

            Dim lvItem As New ListViewItem(BlockScreenString)
            lv.Items.Add(lvItem)

        Next i


    End Sub

    ''' <summary>
    ''' True when a rule already exists for the nutrient code in the first selected row of
    ''' Lv_Nutrienten.
    ''' </summary>
    Public Function gfunc_Rekenregels_RegelBestaatAl(ByVal Lv_Nutrienten As ListView) As Boolean

        ' Afh.Var.'s : gint_Rekenregels_LaatsteRecord, InMem_Rekenregels(..), Lv_Nutrienten

        Dim i As Integer

        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = gfunc_LV_GetFIrstSelectedSubitem(Lv_Nutrienten, LvCols.Nutrienten_Nutrientcode) Then
                gfunc_Rekenregels_RegelBestaatAl = True
                Exit Function
            End If
        Next

        gfunc_Rekenregels_RegelBestaatAl = False

    End Function

    ''' <summary>
    ''' Clears the current selection, then focuses, selects and scrolls to the first rules row with
    ''' this code.
    ''' </summary>
    Public Sub gsub_Rekenregels_SelectRowOnNutrientCode(ByVal lv_Regels As ListView, ByVal strNutrientcode As String)

        Dim i As Integer

        ' Clearing first leaves exactly one selected row, unlike the composition version, which
        ' adds to the selection.
        lv_Regels.SelectedItems.Clear()

        For i = 0 To lv_Regels.Items.Count - 1
            If lv_Regels.Items(i).SubItems(LvCols.Rekenregels_Nutrientcode).Text = strNutrientcode Then
                lv_Regels.FocusedItem = lv_Regels.Items(i)
                lv_Regels.Items(i).Selected() = True
                lv_Regels.EnsureVisible(i)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows a message and returns True when no rules row is selected.
    ''' </summary>
    Public Function gfunc_Rekenregels_Nothing_Selected(ByVal Lv_Optimailsatie As ListView) As Boolean

        If Lv_Optimailsatie.SelectedItems.Count < 1 Then
            MsgBox("Geen selectie. Selecteer eerst een regel.", vbOKOnly, "Geen selectie")
            gfunc_Rekenregels_Nothing_Selected = True
        Else
            gfunc_Rekenregels_Nothing_Selected = False

        End If
    End Function

    Public Function gfunc_Rekenregels_More_Than_One_Selected(ByVal Lv_Optimailsatie As ListView) As Boolean

        If Lv_Optimailsatie.SelectedItems.Count > 1 Then
            MsgBox("U mag maar 1 regel selecteren.", vbOKOnly, "Selectie niet mogelijk")
            gfunc_Rekenregels_More_Than_One_Selected = True

        Else
            gfunc_Rekenregels_More_Than_One_Selected = False

        End If

    End Function

    ''' <summary>
    ''' Adds a rule for the nutrient selected in Lv_Nutrienten, or reuses that nutrient's existing
    ''' rule, taking code, description and unit from the selected row and setting both bounds to off
    ''' and 0. HvAna, HvUsrT and HvOptT are not set here; the next nutrient refresh fills them.
    ''' </summary>
    Public Sub gsub_Rekenregels_Add_Nutrient(ByVal Lv_Nutrienten As ListView, ByVal lv_Regels As ListView, ByVal lv_samenstelling As System.Windows.Forms.ListView)

        Dim i As Integer
        Dim regelPos As Integer

        ' Check if NutrientCode used has already been assigned a rule earlier.

        regelPos = 0

        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = gfunc_LV_GetFIrstSelectedSubitem(Lv_Nutrienten, LvCols.Nutrienten_Nutrientcode) Then
                regelPos = i
                Exit For
            End If
        Next

        ' Never seen, add.

        If regelPos = 0 Then
            gint_Rekenregels_LaatsteRecord = gint_Rekenregels_LaatsteRecord + 1
            regelPos = gint_Rekenregels_LaatsteRecord
        End If

        InMem_Rekenregels(regelPos).NutrientCode = gfunc_LV_GetFIrstSelectedSubitem(Lv_Nutrienten, LvCols.Nutrienten_Nutrientcode)
        InMem_Rekenregels(regelPos).Omschrijving = gfunc_LV_GetFIrstSelectedSubitem(Lv_Nutrienten, LvCols.Nutrienten_Omschrijving)
        InMem_Rekenregels(regelPos).Eenheid = gfunc_LV_GetFIrstSelectedSubitem(Lv_Nutrienten, LvCols.Nutrienten_Eenheid)
        InMem_Rekenregels(regelPos).UseMin = False
        InMem_Rekenregels(regelPos).Min = 0
        InMem_Rekenregels(regelPos).UseMax = False
        InMem_Rekenregels(regelPos).Max = 0

        ' Populate Rekenregels Listview

        gsub_Rekenregels_PopulateLV(lv_Regels, lv_samenstelling)

        ' Set focus on Lv_Regels, newly added NutrientCode.

        gsub_Rekenregels_SelectRowOnNutrientCode(lv_Regels, InMem_Rekenregels(i).NutrientCode)

        ' Puts the first visible cell of the selected rules row into edit mode.
        SelectFirstVisibleColOf(lv_Regels)

    End Sub

    ''' <summary>
    ''' True when any rules row has this nutrient code; used after a rebuild to decide whether a
    ''' remembered code can still be selected.
    ''' </summary>
    Public Function gsub_Rekenregels_IsInListview(ByVal LvRegels As ListView, ByVal strNutrientCode As String) As Boolean

        Dim i As Integer

        For i = 0 To LvRegels.Items.Count - 1
            If LvRegels.Items(i).SubItems(LvCols.Rekenregels_Nutrientcode).Text = strNutrientCode Then
                gsub_Rekenregels_IsInListview = True
                Exit Function
            End If
        Next

        gsub_Rekenregels_IsInListview = False

    End Function

    ''' <summary>
    ''' Opens the rule edit dialog for the selected rules row, rebuilds the list, and reselects the
    ''' code the dialog returns, or the row at the old index when that code is gone.
    ''' </summary>
    Public Sub gsub_Rekenregels_EditOptimalisatieRegel(ByVal lv_Regels As ListView, ByVal lv_Samenstelling As System.Windows.Forms.ListView)

        ' De GUI bestaat uit de volgende objecten
        '
        ' frm_Rekenregels_Wijzigen       ' Form waar Regels in kunnen worden bewerkt

        Dim strNutriënt As String
        Dim iRowIndex As Integer

        strNutriënt = gfunc_LV_GetFIrstSelectedSubitem(lv_Regels, LvCols.Rekenregels_Nutrientcode)

        If strNutriënt <> "" Then
            ' Onthoud de index van de geselecteerde rij, om de nieuwe rij geselecteerd te houden.
            iRowIndex = lv_Regels.SelectedItems.Item(0).Index

            ' Parameter meegeven naar formulier
            frm_Rekenregels_Wijzigen.SetNutrientCode(gfunc_LV_GetFIrstSelectedSubitem(lv_Regels, LvCols.Rekenregels_Nutrientcode))

            ' Formulier activeren
            frm_Rekenregels_Wijzigen.ShowDialog()

            ' Haal resultaat op van formulier (dezelfde code of nieuw)
            strNutriënt = frm_Rekenregels_Wijzigen.GetNewNutrientCode()

            ' Herlaad rekenregels in formulier
            gsub_Rekenregels_PopulateLV(lv_Regels, lv_Samenstelling)

            If gsub_Rekenregels_IsInListview(lv_Regels, strNutriënt) = True Then
                gsub_Rekenregels_SelectRowOnNutrientCode(lv_Regels, strNutriënt)
            Else
                ' Same fallback as the composition dialog: an index past the end moves to the last
                ' row, and an empty list selects nothing.
                If iRowIndex + 1 > lv_Regels.Items.Count Then
                    iRowIndex = lv_Regels.Items.Count - 1
                End If

                If iRowIndex >= 0 And iRowIndex + 1 <= lv_Regels.Items.Count Then
                    strNutriënt = lv_Regels.Items(iRowIndex).SubItems(LvCols.Rekenregels_Nutrientcode).Text
                    gsub_Rekenregels_SelectRowOnNutrientCode(lv_Regels, strNutriënt)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the edited flags and bounds of rules row iRowNo into the rule with the same nutrient
    ''' code, and normalises the flag cells to Ja or blank and zero bounds to blank. Unlike the
    ''' composition version, non-zero bounds keep the text as typed.
    ''' </summary>
    Public Sub gsub_Rekenregels_BewaarEdit(ByVal lv As cls_ListViewEditable, ByVal iRowNo As Integer)

        ' Alle routines die een wijziging doorvoeren, roepen deze subroutine aan. De subs die wijzingen bewaren zijn:
        '
        '  gsub_Rekenregels_BewaarEdit()
        '  GSub_Samenstelling_BewaarEdit()

        ' Lokalen resetten

        Dim i As Integer
        Dim RecPtr As Integer
        RecPtr = 0

        ' Zoek van de geselecteerde rij de Nutrientcode

        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = lv.Items(iRowNo).SubItems(LvCols.Rekenregels_Nutrientcode).Text Then
                RecPtr = i
                Exit For
            End If
        Next

        Dim UseMin As Boolean
        Dim UseMax As Boolean

        UseMin = False
        UseMax = False

        ' Bepaal min/max activiteit

        Dim UseMinS As String
        UseMinS = ""

        ' The flag texts are read through gfunc_LV_GetFIrstSelectedSubitem, that is from the first
        ' selected row, while the code and bounds come from row iRowNo.
        Select Case LCase(gfunc_LV_GetFIrstSelectedSubitem(lv, LvCols.Rekenregels_UseMin))
            Case "j", "ja", "1", "-1", "y", "yes"
                UseMinS = "Ja"
                UseMin = True
            Case Else
                UseMinS = ""
        End Select


        Dim UseMaxS As String
        UseMaxS = ""

        Select Case LCase(gfunc_LV_GetFIrstSelectedSubitem(lv, LvCols.Rekenregels_UseMax))
            Case "j", "ja", "1", "-1", "y", "yes"
                UseMaxS = "Ja"
                UseMax = True
            Case Else
                UseMaxS = ""
        End Select

        ' Aanpassingen doorvoeren

        lv.Items(iRowNo).SubItems(LvCols.Rekenregels_UseMin).Text = UseMinS
        lv.Items(iRowNo).SubItems(LvCols.Rekenregels_UseMax).Text = UseMaxS

        InMem_Rekenregels(RecPtr).UseMin = UseMin
        InMem_Rekenregels(RecPtr).UseMax = UseMax

        ' Haal de Min/Max waarden van de geselecteerde rij

        Dim MinS As String
        Dim MaxS As String

        MinS = lv.Items(iRowNo).SubItems(LvCols.Rekenregels_Min).Text
        MaxS = lv.Items(iRowNo).SubItems(LvCols.Rekenregels_Max).Text

        ' Als min/max niets bevat, dan op 0 instellen.

        If Trim(MinS) = "" Then
            MinS = "0"
        End If

        If Trim(MaxS) = "" Then
            MaxS = "0"
        End If

        ' Plaats Min/Max waarden in werkbestand

        InMem_Rekenregels(RecPtr).Min = CType(MinS, Double)
        InMem_Rekenregels(RecPtr).Max = CType(MaxS, Double)

        ' Wijzig voor tonen op beeldscherm de 0 waarden naar blank

        If MinS = "0" Then
            MinS = ""
        End If

        If MaxS = "0" Then
            MaxS = ""
        End If

        ' Toon op het beeldscherm de Min/Max waarden

        lv.Items(iRowNo).SubItems(LvCols.Rekenregels_Min).Text = MinS
        lv.Items(iRowNo).SubItems(LvCols.Rekenregels_Max).Text = MaxS

    End Sub

    ''' <summary>
    ''' Removes the first rule with this code by copying every later rule one slot down, field by
    ''' field, and lowering the count by one; a code not present changes nothing.
    ''' </summary>
    Public Sub gsub_Rekenregels_DeleteNutrientcode(ByVal strNutrientcode As String)

        Dim i As Integer
        Dim inx As Integer

        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = strNutrientcode Then
                inx = i
                For ii = inx To gint_Rekenregels_LaatsteRecord
                    InMem_Rekenregels(ii).NutrientCode = InMem_Rekenregels(ii + 1).NutrientCode
                    InMem_Rekenregels(ii).Omschrijving = InMem_Rekenregels(ii + 1).Omschrijving
                    InMem_Rekenregels(ii).UseMin = InMem_Rekenregels(ii + 1).UseMin
                    InMem_Rekenregels(ii).UseMax = InMem_Rekenregels(ii + 1).UseMax
                    InMem_Rekenregels(ii).Min = InMem_Rekenregels(ii + 1).Min
                    InMem_Rekenregels(ii).Max = InMem_Rekenregels(ii + 1).Max
                    InMem_Rekenregels(ii).Eenheid = InMem_Rekenregels(ii + 1).Eenheid
                    InMem_Rekenregels(ii).HvAna = InMem_Rekenregels(ii + 1).HvAna
                    InMem_Rekenregels(ii).HvUsrT = InMem_Rekenregels(ii + 1).HvUsrT
                    InMem_Rekenregels(ii).HvOptT = InMem_Rekenregels(ii + 1).HvOptT
                Next
                gint_Rekenregels_LaatsteRecord = gint_Rekenregels_LaatsteRecord - 1
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes every selected rule from memory by nutrient code, rebuilds the list and reselects
    ''' near the first selected row's old index. At least one row must be selected, because
    ''' SelectedItems.Item(0) throws otherwise.
    ''' </summary>
    Public Sub gsub_Rekenregels_DeleteSelected(ByVal lv_Regels As ListView, ByVal lv_Samenstelling As System.Windows.Forms.ListView)

        Dim i As Integer
        Dim iRowIndex As Integer

        ' Onthoud de index van de geselecteerde rij, om de nieuwe rij geselecteerd te houden.

        iRowIndex = lv_Regels.SelectedItems.Item(0).Index

        For i = 0 To lv_Regels.Items.Count - 1
            If lv_Regels.Items(i).Selected Then
                gsub_Rekenregels_DeleteNutrientcode(lv_Regels.Items(i).SubItems(LvCols.Rekenregels_Nutrientcode).Text)
            End If
        Next

        gsub_Rekenregels_PopulateLV(lv_Regels, lv_Samenstelling)

        If iRowIndex + 1 > lv_Regels.Items.Count Then
            iRowIndex = lv_Regels.Items.Count - 1
        End If

        If iRowIndex >= 0 And iRowIndex + 1 <= lv_Regels.Items.Count Then
            Dim strNutrient As String
            strNutrient = lv_Regels.Items(iRowIndex).SubItems(LvCols.Rekenregels_Nutrientcode).Text
            gsub_Rekenregels_SelectRowOnNutrientCode(lv_Regels, strNutrient)

        End If

    End Sub

    ''' <summary>
    ''' Writes a linear program in the solver's text format with one variable PROD&lt;code&gt; per
    ''' composition record, a factor on that product's entered amount; runs the configured solver;
    ''' and stores each reported value times the entered amount as the product's optimised amount.
    ''' Constraints come from rules and products whose UseMin or UseMax is on. It returns "" when no
    ''' solver is configured, otherwise the script text, also when solving failed; in every
    ''' configured case the lists are refreshed and the worksheet marked changed.
    ''' </summary>
    Public Function gfunc_Rekenregels_MakeLPScript(ByVal CM As Integer, ByVal lv_Samenstelling As System.Windows.Forms.ListView, ByVal lv_Nutrienten As System.Windows.Forms.ListView, ByVal lblStatLoader As ToolStripStatusLabel, ByVal lblLaatsteOptimStatus As ToolStripLabel) As String

        ' Bouwt het LP-script (doelfunctie en beperkingen), laat de solver het oplossen
        ' en plaatst de berekende hoeveelheden in de samenstelling.

        Dim iValueMacro As String

        Dim strScript As String
        Dim strMainText As String

        strScript = ""
        strMainText = ""

        iValueMacro = ""

        Dim blnCollectDataInFile As Boolean
        Dim strFilePad As String
        Dim strLPSolvePad As String
        Dim strName As String
        Dim BatchScript As String
        Dim bOmgeeftNogNietGedaan As Boolean

        bOmgeeftNogNietGedaan = False

        ' Doelfunctie

        strMainText = "/* objective */" & vbCrLf

        strScript = strScript & strMainText

        If CM = CalculationModel.Maximize Then
            strMainText = "max: "
        Else
            strMainText = "min: "
        End If

        Dim strTemp As String

        ' The objective coefficient of each variable is the product's entered amount, so the
        ' objective is the total entered amount after scaling. Example: amounts 50 and 30 give
        ' "max: 50 PRODA + 30 PRODB;".
        For i = 1 To gint_Samenstelling_LaatsteRecord
            ' Converting the Double to text follows the current culture, so a Dutch culture gives
            ' "12,5"; the Replace turns it into "12.5", the decimal form written to the LP file.
            strTemp = InMem_Samenstelling(i).HoeveelheidIngesteld
            strMainText = strMainText & strTemp.Replace(",", ".") & " " & "PROD" & InMem_Samenstelling(i).ProductCode
            If i < gint_Samenstelling_LaatsteRecord Then
                strMainText = strMainText & " + "
            End If
        Next

        strMainText = strMainText & ";"

        strScript = strScript & strMainText & vbCrLf

        ' Build constraints

        For i = 1 To gint_Rekenregels_LaatsteRecord

            strMainText = ""

            ' Minimum nutrient row: each product's coefficient is the nutrient amount its entered
            ' quantity and count supply (gfunc_Rekenregels_GetNutWaarde), terms are written
            ' without plus signs, and the row ends with the rule's Min. Example: "NutMinX: 8 PRODA
            ' 3 PRODB >= 10;".
            If InMem_Rekenregels(i).UseMin = True Then

                strMainText = strMainText & "/* nutrient constraint min " & InMem_Rekenregels(i).NutrientCode & " */" & vbCrLf

                strScript = strScript & strMainText

                ' Each row is named after its kind and nutrient code, so every rule's bound gets
                ' its own row name in the script.
                strMainText = "NutMin" & InMem_Rekenregels(i).NutrientCode & ": "

                For ii = 1 To gint_Samenstelling_LaatsteRecord
                    strTemp = gfunc_Rekenregels_GetNutWaarde(lv_Nutrienten, InMem_Samenstelling(ii).ProductCode, InMem_Rekenregels(i).NutrientCode) & ""
                    strTemp = strTemp.Replace(",", ".")
                    strMainText = strMainText & strTemp & " "
                    strMainText = strMainText & "PROD" & InMem_Samenstelling(ii).ProductCode & " "
                Next

                strTemp = InMem_Rekenregels(i).Min
                strMainText = strMainText & ">= " & strTemp.Replace(",", ".") & ";" & vbCrLf

                strScript = strScript & strMainText

            End If

            strMainText = ""

            ' Maximum rows are built the same way with "<=" and the rule's Max, so a rule with
            ' both flags on yields two rows.
            If InMem_Rekenregels(i).UseMax = True Then

                strMainText = strMainText & "/* nutrient constraint max " & InMem_Rekenregels(i).NutrientCode & " */" & vbCrLf

                strScript = strScript & strMainText

                strMainText = "NutMax" & InMem_Rekenregels(i).NutrientCode & ": "

                For ii = 1 To gint_Samenstelling_LaatsteRecord

                    strTemp = gfunc_Rekenregels_GetNutWaarde(lv_Nutrienten, InMem_Samenstelling(ii).ProductCode, InMem_Rekenregels(i).NutrientCode) & ""
                    strTemp = strTemp.Replace(",", ".")
                    strMainText = strMainText & strTemp & " "
                    strMainText = strMainText & "PROD" & InMem_Samenstelling(ii).ProductCode & " "

                Next

                strTemp = InMem_Rekenregels(i).Max
                strMainText = strMainText & "<= " & strTemp.Replace(",", ".") & ";" & vbCrLf

                strScript = strScript & strMainText

            End If

        Next

        Dim strProductMinMax As String
        strProductMinMax = ""

        For i = 1 To gint_Samenstelling_LaatsteRecord
            ' Product weight bounds are rows over all variables with coefficient 0 for every other
            ' product and the entered amount for this one. Example: 50 entered and Min 40 give
            ' "ProdMinWEIGHTA: 50 PRODA 0 PRODB >= 40;", which keeps PRODA at 0.8 or more.
            If InMem_Samenstelling(i).UseMin = True Then

                ' product weight constraint min

                strProductMinMax = "/* product weight constraint min " & InMem_Samenstelling(i).ProductCode & " */" & vbCrLf
                strProductMinMax = strProductMinMax & "ProdMinWEIGHT" & InMem_Samenstelling(i).ProductCode & ": "

                For iii = 1 To gint_Samenstelling_LaatsteRecord
                    If iii = i Then
                        strTemp = InMem_Samenstelling(iii).HoeveelheidIngesteld
                        strProductMinMax = strProductMinMax & strTemp.Replace(",", ".") & " "
                    Else
                        strProductMinMax = strProductMinMax & "0 "
                    End If
                    strProductMinMax = strProductMinMax & "PROD" & InMem_Samenstelling(iii).ProductCode & " "
                Next

                strTemp = InMem_Samenstelling(i).Min
                strProductMinMax = strProductMinMax & ">= " & strTemp.Replace(",", ".")
                strProductMinMax = RTrim(strProductMinMax)
                strProductMinMax = strProductMinMax & ";" & vbCrLf

                strScript = strScript & strProductMinMax

            End If

            If InMem_Samenstelling(i).UseMax = True Then

                ' product weight constraint max

                strProductMinMax = "/* product weight constraint max " & InMem_Samenstelling(i).ProductCode & " */" & vbCrLf
                strProductMinMax = strProductMinMax & "ProdMaxWEIGHT" & InMem_Samenstelling(i).ProductCode & ": "

                For iii = 1 To gint_Samenstelling_LaatsteRecord
                    If iii = i Then
                        strTemp = InMem_Samenstelling(iii).HoeveelheidIngesteld
                        strProductMinMax = strProductMinMax & strTemp.Replace(",", ".") & " "
                    Else
                        strProductMinMax = strProductMinMax & "0 "
                    End If
                    strProductMinMax = strProductMinMax & "PROD" & InMem_Samenstelling(iii).ProductCode & " "
                Next

                strTemp = InMem_Samenstelling(i).Max
                strProductMinMax = strProductMinMax & "<= " & strTemp.Replace(",", ".")
                strProductMinMax = RTrim(strProductMinMax)
                strProductMinMax = strProductMinMax & ";" & vbCrLf

                strScript = strScript & strProductMinMax

            End If
        Next

        ' Save pads en files
        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        ' LPDebug set to Ja shows the command line before solving and writes a solve.bat that
        ' clears the screen and pauses.
        blnCollectDataInFile = IIf(ini.GetString("ModOptieStdLPInterface", "LPDebug", "") = "Ja", True, False)
        strLPSolvePad = Trim(ini.GetString("ModOptieStdLPInterface", "PadLPSolver", ""))
        ' A trailing backslash is added so path and program name can be joined; note that an empty
        ' path becomes "\" here, so the empty test below then depends on the program name.
        If Right(strLPSolvePad, 1) <> "\" Then
            strLPSolvePad = strLPSolvePad & "\"
        End If
        strName = Trim(ini.GetString("ModOptieStdLPInterface", "LPProgrammaNaam", ""))
        If (strLPSolvePad = "") Or (strName = "") Then
            MsgBox("Niet oplosbaar, Geen solver ingesteld.")
            bOmgeeftNogNietGedaan = True
            gfunc_Rekenregels_MakeLPScript = ""
        Else
            ' The working files input.lp, output.txt and solve.bat live in a fixed subfolder of
            ' the user's local application data folder, created below if missing.
            strFilePad = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            If Right(strFilePad, 1) <> "\" Then
                strFilePad = strFilePad & "\"
            End If
            strFilePad = strFilePad & "Prireza\"
            ' Command line with every path quoted, the -s option, and output redirected to
            ' output.txt; it goes into solve.bat, while the solver itself is started directly
            ' further down.
            BatchScript = (Chr(34) & strLPSolvePad & strName & Chr(34)) & " -s " & Chr(34) & strFilePad & "input.lp" & Chr(34) & " > " & Chr(34) & strFilePad & "output.txt" & Chr(34)

            Try
                System.IO.Directory.CreateDirectory(strFilePad)
            Catch ex As Exception
            End Try

            ' Write errors for solve.bat are reported only in debug mode; otherwise they are
            ' ignored.
            If blnCollectDataInFile Then
                MsgBox("De volgende opdracht wordt verstuurd naar de commandprocessor: " & vbCrLf & vbCrLf & BatchScript, , "LPDebug")
                Try
                    System.IO.File.WriteAllText(strFilePad & "solve.bat", "cls" & vbCrLf & BatchScript & vbCrLf & "pause" & vbCrLf)
                Catch ex As Exception
                    MsgBox("solve.bat write error")
                End Try
            Else
                Try
                    System.IO.File.WriteAllText(strFilePad & "solve.bat", BatchScript & vbCrLf)
                Catch ex As Exception
                End Try
            End If
            Try
                ' The old output is deleted first, so if the solver does not start, reading
                ' output.txt fails and the run is reported as not solvable instead of reusing an
                ' earlier result.
                System.IO.File.Delete(strFilePad & "output.txt")
            Catch ex As Exception
            End Try
            Try
                System.IO.File.WriteAllText(strFilePad & "input.lp", strScript)
            Catch ex As Exception
            End Try

            Try
                ' The solver reads input.lp from the working directory; its standard output is
                ' read to the end before WaitForExit, since waiting first could block once the
                ' output pipe's buffer fills.
                Dim LPSolver As Process = Process.Start(New ProcessStartInfo(strLPSolvePad & strName, "-s input.lp") With {.WorkingDirectory = strFilePad.Replace("\", System.IO.Path.DirectorySeparatorChar), .UseShellExecute = False, .RedirectStandardOutput = True})
                System.IO.File.WriteAllText(strFilePad & "output.txt", LPSolver.StandardOutput.ReadToEnd())
                LPSolver.WaitForExit()
            Catch ex As Exception
            End Try

            Dim stringValueObjective As String
            stringValueObjective = ""
            Dim ArrNutrientCodes(1024) As String
            Dim ArrNutrientValues(1024) As Double
            Dim iNutrientPtr As Integer

            iNutrientPtr = 0

            Try

                Dim strReadOutput As String
                strReadOutput = ""
                ' Joining the lines with CRLF gives one line ending whatever the file used, which
                ' the line-by-line parsing below relies on.
                strReadOutput = Join(System.IO.File.ReadAllLines(strFilePad & "output.txt"), vbCrLf)

                ' Als de output begint met "This problem is infeasible" of "unbounded", dan niet oplosbaar

                If Left(strReadOutput, Len("This problem is infeasible")) = "This problem is infeasible" Then
                    MsgBox("Niet oplosbaar.")
                    bOmgeeftNogNietGedaan = True

                ElseIf Left(strReadOutput, Len("This problem is unbounded")) = "This problem is unbounded" Then
                    MsgBox("Niet oplosbaar.")
                    bOmgeeftNogNietGedaan = True

                Else

                    Dim RecPtr As Integer
                    Dim StartPtr As Integer

                    ' plaats optimalisatiewaarden in memory

                    RecPtr = InStr(strReadOutput, "Value of objective function: ")
                    If RecPtr > 0 Then
                        stringValueObjective = Mid(strReadOutput, RecPtr + Len("Value of objective function: "))
                        StartPtr = InStr(stringValueObjective, vbCrLf)
                        If StartPtr > 0 Then
                            stringValueObjective = Left(stringValueObjective, StartPtr - 1)
                            iValueMacro = Val(stringValueObjective)
                        End If

                    End If

                    ' An objective of exactly "0", or none found, is also reported as not solvable
                    ' and no variable values are read.
                    If stringValueObjective <> "0" And stringValueObjective <> "" Then

                        ' Skips to the line after the "Actual values of the variables:" heading.
                        StartPtr = InStr(strReadOutput, "Actual values of the variables:")
                        If StartPtr > 0 Then
                            strReadOutput = Mid(strReadOutput, StartPtr + Len("Actual values of the variables:"))
                            RecPtr = InStr(strReadOutput, vbCrLf)
                            If RecPtr > 0 Then
                                strReadOutput = Mid(strReadOutput, RecPtr + 2)
                            End If
                        End If

                        ' Lees alle variabelen met hun waarden.

                        Do While 1 = 1

                            Dim strLine As String
                            Dim stringNutrientCode As String
                            Dim stringNutrientValue As String

                            strLine = ""
                            stringNutrientCode = ""
                            stringNutrientValue = ""

                            ' Reads one line per pass and stops at the first empty line or at the
                            ' end of the text.
                            StartPtr = InStr(strReadOutput, vbCrLf)
                            If StartPtr > 0 Then
                                strLine = Left(strReadOutput, StartPtr - 1)
                                strReadOutput = Mid(strReadOutput, StartPtr + 2)
                            ElseIf strReadOutput <> "" Then
                                strLine = strReadOutput
                                strReadOutput = ""
                            End If

                            If strLine = "" Then
                                Exit Do
                            End If

                            ' Each line holds a name, spaces and a value; the name without its
                            ' first four characters (the PROD prefix) is the product code.
                            ' Example: "PRODA12   0.8" gives code A12 and value 0.8.
                            StartPtr = InStr(strLine, " ")

                            If StartPtr > 0 Then
                                stringNutrientCode = Trim(Left(strLine, StartPtr - 1))
                                stringNutrientValue = Trim(Mid(strLine, StartPtr))
                                iNutrientPtr = iNutrientPtr + 1
                                ArrNutrientCodes(iNutrientPtr) = Mid(stringNutrientCode, 5)
                                ArrNutrientValues(iNutrientPtr) = Val(stringNutrientValue)
                            End If

                        Loop

                    Else
                        MsgBox("Niet oplosbaar.")
                        bOmgeeftNogNietGedaan = True
                    End If

                End If

            Catch ex As Exception
                MsgBox("Niet oplosbaar.")
                bOmgeeftNogNietGedaan = True
            End Try

            Dim ij As Integer

            ' Berekende hoeveelheden in de samenstelling plaatsen

            For ii As Integer = 1 To iNutrientPtr
                ' Each solver value is a factor on the entered amount: 0.8 with 50 entered stores
                ' 40 as the optimised amount. A name that matches no product code changes nothing.
                For ij = 1 To gint_Samenstelling_LaatsteRecord
                    If InMem_Samenstelling(ij).ProductCode = ArrNutrientCodes(ii) Then
                        InMem_Samenstelling(ij).HoeveelhedenOptimalisatie = ArrNutrientValues(ii) * InMem_Samenstelling(ij).HoeveelheidIngesteld
                        Exit For
                    End If
                Next
            Next


            ' Only a successful run updates the status label and the worksheet's optimisation
            ' text, both with the current date and time.
            If bOmgeeftNogNietGedaan = False Then
                ' Write result
                If CM = CalculationModel.Maximize Then
                    lblLaatsteOptimStatus.Text = "Gemaximaliseerd op " & System.DateTime.Now
                    Werkblad.OptimalisatieInformatie = "Gemaximaliseerd op " & System.DateTime.Now
                Else
                    lblLaatsteOptimStatus.Text = "Geminimaliseerd op " & System.DateTime.Now
                    Werkblad.OptimalisatieInformatie = "Geminimaliseerd op " & System.DateTime.Now
                End If
            End If

            ' Runs after failed solves too: the composition list is rebuilt, every row is selected
            ' so the nutrient refresh covers the whole composition, and the worksheet is marked
            ' changed.
            gsub_Samenstelling_PopulateLV(lv_Samenstelling)
            For i = 0 To lv_Samenstelling.Items.Count - 1
                lv_Samenstelling.Items(i).Selected = True
            Next

            gsub_Nutrienten_LV_Populate(lv_Nutrienten, lv_Samenstelling, lblStatLoader, "")

            Werkblad.Gewijzigd = True

            gfunc_Rekenregels_MakeLPScript = strScript
        End If

    End Function


    ''' <summary>
    ''' Returns the amount of a nutrient that a product's entered quantity supplies across its
    ''' count: for GEWICHT the entered amount times the count, otherwise value / reference amount *
    ''' entered amount * count from the product's first database row. Example: 8 per 100 with 50
    ''' entered and a count of 2 gives 8. A conversion error returns 0.
    ''' </summary>
    Public Function gfunc_Rekenregels_GetNutWaarde(ByVal lv_Nutrienten As ListView, ByVal strProduct As String, ByVal strNutNutrient As String) As Double

        Dim i As Integer
        Dim strSQLcmd1 As String

        ' GEWICHT is not a database column, so its coefficient comes from memory only; a product
        ' not in the composition gives 0.
        If strNutNutrient = "GEWICHT" Then
            For i = 1 To gint_Samenstelling_LaatsteRecord
                If InMem_Samenstelling(i).ProductCode = strProduct Then
                    gfunc_Rekenregels_GetNutWaarde = InMem_Samenstelling(i).HoeveelheidIngesteld * InMem_Samenstelling(i).Aantal
                    Exit Function
                End If
            Next
            gfunc_Rekenregels_GetNutWaarde = 0
        Else
            ' The nutrient code is used as a column name, bracket-quoted, and the product code is
            ' passed as a parameter; the cached result is shared with every other call using the
            ' same text and code.
            strSQLcmd1 = "select productcode, " & QuoteColumnName(strNutNutrient) & ", hoeveelheid from NutrientGehaltes where productcode = ?"

            Dim readerNutrienten_Nutrientcodes As DataTable
            readerNutrienten_Nutrientcodes = gfunc_dt_get_ByProductCode("nutrientgehaltes", strSQLcmd1, strProduct)

            Dim row_product_nutrientgehaltes As DataRow

            Dim dblTotalGehalte As Double
            dblTotalGehalte = 0

            For Each row_product_nutrientgehaltes In readerNutrienten_Nutrientcodes.Rows

                ' Haal de ingevulde hoeveelheid op

                Try

                    Dim ihv As Double

                    ihv = 0

                    Dim ia As Double

                    ia = 0

                    ' Zoek ingevulde hoeveelheden op

                    For i = 1 To gint_Samenstelling_LaatsteRecord
                        If InMem_Samenstelling(i).ProductCode = strProduct Then
                            ihv = CDbl(row_product_nutrientgehaltes(2))
                            ia = InMem_Samenstelling(i).HoeveelheidIngesteld * InMem_Samenstelling(i).Aantal
                            Exit For
                        End If
                    Next

                    ' Only the first row is used, because Exit Function follows it.
                    dblTotalGehalte = (row_product_nutrientgehaltes(1) / ihv) * ia
                    gfunc_Rekenregels_GetNutWaarde = dblTotalGehalte
                    Exit Function

                Catch ex As Exception
                    dblTotalGehalte = 0
                    gfunc_Rekenregels_GetNutWaarde = 0
                    Exit Function
                End Try

            Next

            gfunc_Rekenregels_GetNutWaarde = dblTotalGehalte
        End If

    End Function

    ''' <summary>
    ''' Text of cell Offset in the first selected row, or "" when nothing is selected or the offset
    ''' is out of range.
    ''' </summary>
    Public Function gfunc_LV_GetFIrstSelectedSubitem(ByVal lv As ListView, ByVal Offset As Integer) As String

        ' - maakt gebruik van LvCols

        Try
            gfunc_LV_GetFIrstSelectedSubitem = lv.SelectedItems(0).SubItems(Offset).Text
        Catch ex As Exception
            gfunc_LV_GetFIrstSelectedSubitem = ""
        End Try

    End Function

    ''' <summary>
    ''' Finds the next column to the right whose width is not 0 and returns its index, or Current
    ''' itself when none follows. Example: widths 0, 80, 0, 60 with Current 1 give 3.
    ''' </summary>
    Public Function gfunc_LV_Get_NextZeroSizeCol(ByVal lv As cls_ListViewEditable, ByVal Current As Integer)

        ' Zoekt de volgende kolom met een width <> 0

        Dim i As Integer
        Dim NextColumn As Integer

        NextColumn = Current

        For i = Current + 1 To lv.Columns.Count - 1
            If lv.Columns(i).Width <> 0 Then
                NextColumn = i
                Exit For
            End If
        Next

        gfunc_LV_Get_NextZeroSizeCol = NextColumn

    End Function


    ''' <summary>
    ''' Like gfunc_LV_Get_NextZeroSizeCol, but also skips columns for which IsColLocked is True.
    ''' </summary>
    Public Function gfunc_LV_Get_NextZeroSizeCol_InEdit(ByVal lv As cls_ListViewEditable, ByVal Current As Integer)

        ' Zoekt de volgende kolom met een width <> 0 die niet vergrendeld is

        Dim i As Integer
        Dim NextColumn As Integer

        NextColumn = Current

        For i = Current + 1 To lv.Columns.Count - 1
            If lv.Columns(i).Width <> 0 And Not lv.IsColLocked(i) Then
                NextColumn = i
                Exit For
            End If
        Next

        gfunc_LV_Get_NextZeroSizeCol_InEdit = NextColumn

    End Function

    ''' <summary>
    ''' Returns the first visible unlocked column after Current when Current is hidden, and 0 when
    ''' Current is visible.
    ''' </summary>
    Public Function gfunc_LV_SetCellFocusOnFirstVisible_InEdit(ByVal lv As cls_ListViewEditable, ByVal Current As Integer) As Integer

        ' Als de huidige cell een width=0 heeft, dan wordt de volgende cell gezocht die zichtbaar
        ' is ofwel een width <> 0 heeft.

        If lv.Columns(Current).Width = 0 Then
            gfunc_LV_SetCellFocusOnFirstVisible_InEdit = gfunc_LV_Get_NextZeroSizeCol_InEdit(lv, Current)
        Else
            gfunc_LV_SetCellFocusOnFirstVisible_InEdit = 0
        End If

    End Function

    ''' <summary>
    ''' Returns the first visible column after Current when Current is hidden, and 0 when it is
    ''' visible; SelectFirstVisibleColOf passes 0, for which a visible column 0 gives 0 and a hidden
    ''' one gives the next visible column.
    ''' </summary>
    Public Function gfunc_LV_SetCellFocusOnFirstVisible(ByVal lv As cls_ListViewEditable, ByVal Current As Integer) As Integer

        ' Als de huidige cell een width=0 heeft, dan wordt de volgende cell gezocht die zichtbaar
        ' is ofwel een width <> 0 heeft.

        If lv.Columns(Current).Width = 0 Then
            gfunc_LV_SetCellFocusOnFirstVisible = gfunc_LV_Get_NextZeroSizeCol(lv, Current)
        Else
            gfunc_LV_SetCellFocusOnFirstVisible = 0
        End If

    End Function

    ''' <summary>
    ''' Puts the first visible cell of the list into edit mode, starting from column 0 (the row
    ''' number); any exception is ignored.
    ''' </summary>
    Public Sub SelectFirstVisibleColOf(ByVal lv As cls_ListViewEditable)

        Dim i As Integer
        i = 0

        Try
            i = gfunc_LV_SetCellFocusOnFirstVisible(lv, i)
            lv.ActivateEditMode(i)
            lv.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of gfunc_LV_Get_NextZeroSizeCol to the left: the nearest column before Current whose
    ''' width is not 0, or Current when none exists.
    ''' </summary>
    Public Function gfunc_LV_Get_PrevZeroSizeCol(ByVal lv As cls_ListViewEditable, ByVal Current As Integer)

        ' Zoekt de vorige kolom met een width <> 0

        Dim i As Integer
        Dim PrevColumn As Integer

        PrevColumn = Current

        For i = Current - 1 To 0 Step -1
            If lv.Columns(i).Width <> 0 Then
                PrevColumn = i
                Exit For
            End If
        Next

        gfunc_LV_Get_PrevZeroSizeCol = PrevColumn

    End Function

    ''' <summary>
    ''' Mirror of gfunc_LV_Get_NextZeroSizeCol_InEdit to the left, also skipping locked columns.
    ''' </summary>
    Public Function gfunc_LV_Get_PrevZeroSizeCol_InEdit(ByVal lv As cls_ListViewEditable, ByVal Current As Integer)

        ' Zoekt de vorige kolom met een width <> 0 die niet vergrendeld is

        Dim i As Integer
        Dim PrevColumn As Integer

        PrevColumn = Current

        For i = Current - 1 To 0 Step -1
            If lv.Columns(i).Width <> 0 And Not lv.IsColLocked(i) Then
                PrevColumn = i
                Exit For
            End If
        Next

        gfunc_LV_Get_PrevZeroSizeCol_InEdit = PrevColumn

    End Function

    ''' <summary>
    ''' Runs a query on con and returns the result, serving the same SQL text from the query cache
    ''' after the first run. The table argument only names the DataTable inside a fresh DataSet and
    ''' is not part of the key; a hit returns the same DataTable instance as before, so a caller
    ''' that changed its rows would change what later callers see.
    ''' </summary>
    Public Function gfunc_dt_get(ByVal table As String, ByVal qry As String) As DataTable

        ' Check Query-Cache

        Dim returnTable As DataTable
        Dim intCacheptr As Integer

        intCacheptr = FindInQueryCache(qry)

        If intCacheptr > 0 Then
            ' Query-Cache Hit!
            Return GetQueryCache(intCacheptr)
        Else

            Dim ds As New DataSet()
            Dim cmd As New OleDb.OleDbCommand(qry, con)
            Dim da As New OleDb.OleDbDataAdapter(cmd)

            da.Fill(ds, table)
            returnTable = ds.Tables(table)

            AddQueryCache(qry, returnTable)

            Return returnTable

        End If

    End Function

    Private Function gfunc_dt_get_ByProductCode(ByVal table As String, ByVal qry As String, ByVal strProductCode As String) As DataTable

        ' The NUL character keeps SQL text and product code apart in the key, and since the SQL
        ' texts here contain no NUL, these keys never equal a plain key from gfunc_dt_get.
        Dim cacheKey As String = qry & vbNullChar & strProductCode
        Dim intCacheptr As Integer = FindInQueryCache(cacheKey)

        If intCacheptr > 0 Then
            Return GetQueryCache(intCacheptr)
        End If

        Dim ds As New DataSet()
        Dim cmd As New OleDb.OleDbCommand(qry, con)
        ' OLE DB binds parameters by position, so the name only labels the single ? placeholder.
        cmd.Parameters.AddWithValue("@productcode", strProductCode)
        Dim da As New OleDb.OleDbDataAdapter(cmd)

        da.Fill(ds, table)
        Dim returnTable As DataTable = ds.Tables(table)

        AddQueryCache(cacheKey, returnTable)

        Return returnTable

    End Function

    ''' <summary>
    ''' Wraps a column name in square brackets and doubles every closing bracket so it cannot end
    ''' the quoted name early; "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Function QuoteColumnName(ByVal strName As String) As String
        Return "[" & Replace(strName, "]", "]]") & "]"
    End Function


    ''' <summary>
    ''' Opens the global connection con at start-up, trying in order: a connection string saved in
    ''' config.ini, the database at its default installation path, and a file picked in a dialog. A
    ''' connection string that opens is saved back to config.ini. When nothing can be opened and the
    ''' user declines to pick again, the program ends.
    ''' </summary>
    Public Sub OpenNEVODatabase()

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        Dim InstallationFolder As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        If Right(InstallationFolder, 1) <> "\" Then
            InstallationFolder = InstallationFolder & "\"
        End If
        Dim strHardCode As String = InstallationFolder + "Prireza\RENTEMEX\RENTEMEX_NEVO_2019.mdb"
        Dim access_connection_string As String = ini.GetString("NEVODatabase", "ConnectionString", "")

        ' A saved connection string jumps straight to the open step, where a failure still offers
        ' the dialog.
        If access_connection_string <> "" Then
            GoTo OpenDatabase
        End If

        ' The default path is tried quietly: if it exists but does not open, the saved file name
        ' is cleared and the dialog is shown without an error message.
        If System.IO.File.Exists(strHardCode) Then
            access_connection_string = "PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & strHardCode & ";"
            ini.WriteString("NEVODatabase", "Filename", strHardCode)
            Try
                con = New OleDb.OleDbConnection(access_connection_string)
                con.Open()
                ini.WriteString("NEVODatabase", "ConnectionString", access_connection_string)
            Catch ex As Exception
                access_connection_string = ""
                ini.WriteString("NEVODatabase", "Filename", "")
                GoTo ReselectNevoDB
            End Try
            Exit Sub
        End If

ReselectNevoDB:
        ' Create an instance of the open file
        Dim fdlg As New OpenFileDialog
        ' Set filter options and filter index
        Dim Filter As String
        Filter = ""

        ' Each filter pair is appended with a trailing "|", which is then cut off, giving "Access
        ' database (*.mdb)|*.mdb".
        Filter = Filter & "Access database (*.mdb)" & "|" & "*.mdb" & "|"

        If Filter <> "" Then
            Filter = Mid(Filter, 1, (Len(Filter) - 1))
        End If
        fdlg.Filter = Filter
        fdlg.FilterIndex = Mods.File_Default_Filter_Openen
        fdlg.RestoreDirectory = True
        fdlg.Title = "Openen database"

        Dim strFilename As String
        ' The dialog starts at the last saved file name.
        strFilename = ini.GetString("NEVODatabase", "Filename", "")
        fdlg.FileName = strFilename

        frm_Start.tmrSendAHome.Enabled = True

        ' Cancel leaves the connection string empty, which ends the program in the Else branch
        ' below.
        If fdlg.ShowDialog() = DialogResult.OK Then
            Dim Filename As String
            ' Get selected filename
            Filename = fdlg.FileName
            ' Jet 4.0 OLE DB provider string for the chosen .mdb file; the file name is saved at
            ' once, before the open is tried.
            access_connection_string = "PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & Filename & ";"
            ini.WriteString("NEVODatabase", "Filename", Filename)
        End If

OpenDatabase:
        If access_connection_string <> "" Then

            Try
                con = New OleDb.OleDbConnection(access_connection_string)
                con.Open()
                ini.WriteString("NEVODatabase", "ConnectionString", access_connection_string)
            Catch ex As Exception
                ' Openen van de database mislukt
                MsgBox("De database kan niet worden geopend." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Openen database")
                ' Yes returns to the dialog; No reaches End, which terminates the process.
                If MsgBox("Wilt u de database opnieuw instellen?", MsgBoxStyle.YesNo, "Opnieuw instellen") = MsgBoxResult.Yes Then
                    GoTo ReselectNevoDB
                End If
                End
            End Try

        Else
            ' Zonder database kan het programma niet verder
            MsgBox("Zonder database kan de app niet draaien.", MsgBoxStyle.Critical, "Geen database")
            End

        End If

    End Sub


    ''' <summary>
    ''' Lets the user pick another database while running; Cancel changes nothing. On success the
    ''' new connection string is saved and the query cache emptied; on failure the previous
    ''' connection string is reopened and both saved entries are put back, and if that fails too the
    ''' program ends.
    ''' </summary>
    Public Sub ReOpenNEVODatabase()

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        Dim access_connection_string As String = ""

        Dim OldConnectionstring As String = ini.GetString("NEVODatabase", "ConnectionString", "")
        Dim OldFilename As String = ini.GetString("NEVODatabase", "Filename", "")
        ' Create an instance of the open file
        Dim fdlg As New OpenFileDialog
        ' Set filter options and filter index
        Dim Filter As String
        Filter = ""

        Filter = Filter & "Access database (*.mdb)" & "|" & "*.mdb" & "|"

        If Filter <> "" Then
            Filter = Mid(Filter, 1, (Len(Filter) - 1))
        End If
        fdlg.Filter = Filter
        fdlg.FilterIndex = Mods.File_Default_Filter_Openen
        fdlg.RestoreDirectory = True
        fdlg.Title = "Openen database"

        Dim strFilename As String
        strFilename = ini.GetString("NEVODatabase", "Filename", "")
        fdlg.FileName = strFilename

        frm_Start.tmrSendAHome.Enabled = True

        If fdlg.ShowDialog() = DialogResult.OK Then
            Dim Filename As String
            ' Get selected filename
            Filename = fdlg.FileName
            access_connection_string = "PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & Filename & ";"
            ' The new file name is saved before the open is tried, which is why OldFilename was
            ' read first and is written back when the open fails.
            ini.WriteString("NEVODatabase", "Filename", Filename)
        End If

        Dim bNewDBOk As Boolean

        bNewDBOk = False

        If access_connection_string <> "" Then

            Try
                ' Errors from closing the old connection, for example when con was never set, are
                ' ignored.
                con.Close()
            Catch ex As Exception

            End Try

            Try
                con = New OleDb.OleDbConnection(access_connection_string)
                con.Open()
                ini.WriteString("NEVODatabase", "ConnectionString", access_connection_string)
                bNewDBOk = True
                ' The query cache holds the old database's results.
                QueryCacheLastRecord = 0
            Catch ex As Exception
                ' Openen van de nieuwe database mislukt
                MsgBox("De database kan niet worden geopend.", MsgBoxStyle.Critical, "Openen database")
            End Try

            ' The cache is left as it was on this path, because the previous database is reopened.
            If bNewDBOk = False Then
                Try
                    con = New OleDb.OleDbConnection(OldConnectionstring)
                    con.Open()
                    ini.WriteString("NEVODatabase", "ConnectionString", OldConnectionstring)
                    ini.WriteString("NEVODatabase", "Filename", OldFilename)
                Catch ex As Exception
                    ' Ook de voorgaande database kan niet worden geopend
                    MsgBox("De voorgaande database kan niet worden geopend.", MsgBoxStyle.Critical, "Openen database")
                    End
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Linear search over slots 1 to QueryCacheLastRecord for an exact key match; 0 means not
    ''' cached, which is why slot 0 is never used.
    ''' </summary>
    Public Function FindInQueryCache(ByVal strQry) As Integer

        Dim i As Integer

        For i = 1 To QueryCacheLastRecord
            If QueryCache(i).Query = strQry Then
                Return i
            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Returns the stored table for a slot found by FindInQueryCache; the slot must be between 1
    ''' and QueryCacheLastRecord.
    ''' </summary>
    Public Function GetQueryCache(ByVal Offset As Integer) As DataTable

        ' Geeft het gevraagde resultaat

        Return QueryCache(Offset).Table

    End Function

    ''' <summary>
    ''' Stores a result in the next free slot; once all QueryCacheMaxAllowed slots are in use it
    ''' overwrites the entry with the smallest Serial, the oldest insertion, since hits never
    ''' refresh a stamp. It returns False only when no older entry is found.
    ''' </summary>
    Public Function AddQueryCache(ByVal strQry As String, ByVal dt As DataTable) As Boolean

        ' Function to add query result to the cache.

        If QueryCacheLastRecord < QueryCacheMaxAllowed Then
            QueryCacheLastRecord = QueryCacheLastRecord + 1
            QueryCacheSerial = QueryCacheSerial + 1
            QueryCache(QueryCacheLastRecord).Serial = QueryCacheSerial
            QueryCache(QueryCacheLastRecord).Query = strQry
            QueryCache(QueryCacheLastRecord).Table = dt
            Return True
        Else
            ' Cache vol: vervang het oudste record

            Dim smallestSerial As Integer
            Dim PtrSmallestSerial As Integer
            Dim i As Integer

            ' Starting from the current counter and testing with < means the newest entry, which
            ' holds that value, is never picked. Example: stamps 5, 3 and 9 with counter 9 pick
            ' the slot holding 3.
            smallestSerial = QueryCacheSerial
            PtrSmallestSerial = 0

            For i = 1 To QueryCacheLastRecord
                If QueryCache(i).Serial < smallestSerial Then
                    smallestSerial = QueryCache(i).Serial
                    PtrSmallestSerial = i
                End If
            Next

            If PtrSmallestSerial > 0 Then
                QueryCacheSerial = QueryCacheSerial + 1
                QueryCache(PtrSmallestSerial).Serial = QueryCacheSerial
                QueryCache(PtrSmallestSerial).Query = strQry
                QueryCache(PtrSmallestSerial).Table = dt
                Return True
            Else
                Return False
            End If

        End If

    End Function

    ''' <summary>
    ''' Builds the ready-sound path under the Program Files folder; the nutrient refresh plays it
    ''' only if the file exists and the worksheet asks for it.
    ''' </summary>
    Public Sub gsub_SetAudio_ReadyDb()
        ' Het bestand "done.wav" geeft aan dat de database gereed is.

        Dim strInstallation As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
        If Right(strInstallation, 1) <> "\" Then
            strInstallation = strInstallation & "\"
        End If
        strInstallation = strInstallation + "Prireza\RENTEMEX\Audio\"

        AudioDbReadyFile = strInstallation + "done.wav"

    End Sub

    ''' <summary>
    ''' Runs first-start steps once, guarded by Program/SetupCompleted in config.ini: loads the
    ''' bundled sample worksheet if present, creates a documents subfolder and starts a nutrient
    ''' refresh, and registers the bundled solver if its executable exists. The flag is set to 1
    ''' even when neither file was found, so the steps are not retried.
    ''' </summary>
    Public Sub CompleteSetup()
        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        If ini.GetInteger("Program", "SetupCompleted", 0) = 0 Then
            ' Verzorg Installatie en laad voorbeeldbestand:
            Dim strInstallation As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
            If Right(strInstallation, 1) <> "\" Then
                strInstallation = strInstallation & "\"
            End If
            strInstallation = strInstallation + "Prireza\RENTEMEX\"
            Dim strVoorbeeldbestandPad = strInstallation + "voorbeeld.slw"
            If System.IO.File.Exists(strVoorbeeldbestandPad) Then
                frm_Start.LadenWerkblad(strVoorbeeldbestandPad)
                Dim strWerkbestandenPad = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
                If Right(strWerkbestandenPad, 1) <> "\" Then
                    strWerkbestandenPad = strWerkbestandenPad & "\"
                End If
                strWerkbestandenPad = strWerkbestandenPad + "Prireza\"
                Try
                    ' MkDir throws when the folder already exists; that error is ignored.
                    MkDir(strWerkbestandenPad)
                Catch ex As Exception

                End Try
                ' The same timer the nutrient refresh arms to schedule a rerun.
                frm_Start.tmr_Launch_Nutrienten_Repopulate.Enabled = True
            End If
            Dim strLPSolvePadHardCoded = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
            If Right(strLPSolvePadHardCoded, 1) <> "\" Then
                strLPSolvePadHardCoded = strLPSolvePadHardCoded & "\"
            End If
            strLPSolvePadHardCoded = strLPSolvePadHardCoded & "Prireza\RENTEMEX\LPSolve_Cmd\"
            If System.IO.File.Exists(strLPSolvePadHardCoded & "lp_solve.exe") Then
                ' Path and program name go to the same keys gfunc_Rekenregels_MakeLPScript reads.
                ini.WriteString("ModOptieStdLPInterface", "PadLPSolver", strLPSolvePadHardCoded)
                ini.WriteString("ModOptieStdLPInterface", "LPProgrammaNaam", "lp_solve.exe")
            End If
            ' Written unconditionally, so later starts skip this block even if no sample or solver
            ' was found.
            ini.WriteInteger("Program", "SetupCompleted", 1)
        End If
    End Sub

    ''' <summary>
    ''' Stores only whether the form is maximised, as "1" or "0".
    ''' </summary>
    Public Sub SaveWindowState(ByVal f As System.Windows.Forms.Form)

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        If f.WindowState = FormWindowState.Maximized Then
            ini.WriteString("Venster", "Maximized", "1")
        Else
            ini.WriteString("Venster", "Maximized", "0")
        End If

    End Sub

    ''' <summary>
    ''' Folder of the running executable including its trailing backslash, so config.ini is looked
    ''' up next to the program; example: X:\App\calc.exe gives X:\App\. A path without any backslash
    ''' gives "", which makes config.ini relative to the current directory.
    ''' </summary>
    Public Function GetIniFolderName() As String
        Dim appName As String = System.Windows.Forms.Application.ExecutablePath
        Dim pos As Integer = InStrRev(appName, "\")
        GetIniFolderName = IIf(pos > 0, Left(appName, pos), "")
    End Function

    ''' <summary>
    ''' Saves the current worksheet's file name and last optimisation text to the Werkblad section.
    ''' </summary>
    Public Sub SaveConfigToIniFile()

        'Bewaar informatie ten behoeve van configuratie voor het werkblad dat momenteel wordt bewerkt

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        ini.WriteString("Werkblad", "Bestandnaam", Werkblad.BestandNaam)
        ini.WriteString("Werkblad", "LaatsteOptimalisatie", Werkblad.OptimalisatieInformatie)

    End Sub

    ''' <summary>
    ''' Counts program runs and restores the worksheet file name and optimisation text saved by
    ''' SaveConfigToIniFile.
    ''' </summary>
    Public Sub LoadConfigFromIniFile()

        'Laad informatie ten behoeve van configuratie voor het werkblad dat momenteel wordt bewerkt

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        Dim Runs As Integer

        ' A missing counter reads as 1 and is saved as 2, so the stored value is one more than the
        ' number of loads.
        Runs = ini.GetInteger("Program", "Runs", 1)
        Runs = Runs + 1
        ini.WriteInteger("Program", "Runs", Runs)

        Werkblad.BestandNaam = ini.GetString("Werkblad", "Bestandnaam", "")
        Werkblad.OptimalisatieInformatie = ini.GetString("Werkblad", "LaatsteOptimalisatie", "")

    End Sub

    ''' <summary>
    ''' Writes each column's width under keys 001ColWidth, 002ColWidth and so on, numbered from 1
    ''' for column 0.
    ''' </summary>
    Public Sub SaveColWidthToIniFile(ByVal lv As ListView, ByVal lvID As String)

        'Bewaar de kolombreedten van de lijstaanzicht in een ini-bestand

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        Dim icount As Integer

        For icount = 1 To lv.Columns.Count
            ini.WriteString(lvID, Format(icount, "000") & "ColWidth", "" & lv.Columns(icount - 1).Width)
        Next

    End Sub


    ''' <summary>
    ''' Missing keys default to a width of 100; a stored value that is not an integer makes CInt
    ''' throw.
    ''' </summary>
    Public Sub LoadColWidthFromIniFile(ByVal lv As ListView, ByVal lvID As String)

        ' Haal de kolombreedten op van de lijstaanzicht uit een ini-bestand

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        Dim icount As Integer

        For icount = 1 To lv.Columns.Count
            lv.Columns(icount - 1).Width = CInt(ini.GetString(lvID, Format(icount, "000") & "ColWidth", "100"))
        Next

    End Sub

    ''' <summary>
    ''' Saves position and size plus Werkblad.WindowState, not the form's own state, under keys
    ''' prefixed 001 in the section named frmID.
    ''' </summary>
    Public Sub SaveWinPosToIni(ByVal f As System.Windows.Forms.Form, ByVal frmID As String)

        'Bewaar de formulierpositie

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        ini.WriteString(frmID, Format(1, "000") & "WindowsState", "" & Werkblad.WindowState)
        ini.WriteString(frmID, Format(1, "000") & "Top", "" & f.Top)
        ini.WriteString(frmID, Format(1, "000") & "Left", "" & f.Left)
        ini.WriteString(frmID, Format(1, "000") & "Width", "" & f.Width)
        ini.WriteString(frmID, Format(1, "000") & "Height", "" & f.Height)

    End Sub


    ''' <summary>
    ''' Restores what SaveWinPosToIni stored, with defaults of 100, 100 and 1000 by 600, and copies
    ''' the restored state into Werkblad.WindowState for the next save.
    ''' </summary>
    Public Sub LoadWinPosFromIni(ByVal f As System.Windows.Forms.Form, ByVal frmID As String)

        'haal de formulierpositie op

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        ' StartPosition must be Manual first, or Top and Left would be overridden when the form is
        ' shown; the stored state converts to FormWindowState (0 normal, 1 minimised, 2
        ' maximised).
        f.StartPosition = FormStartPosition.Manual
        f.WindowState = CInt(ini.GetString(frmID, Format(1, "000") & "WindowsState", "0"))
        f.Top = CInt(ini.GetString(frmID, Format(1, "000") & "Top", "100"))
        f.Left = CInt(ini.GetString(frmID, Format(1, "000") & "Left", "100"))
        f.Width = CInt(ini.GetString(frmID, Format(1, "000") & "Width", "1000"))
        f.Height = CInt(ini.GetString(frmID, Format(1, "000") & "Height", "600"))

        Werkblad.WindowState = f.WindowState

    End Sub

    ''' <summary>
    ''' Stores three splitter positions in the Splitters section under keys 001S1 to 001S3.
    ''' </summary>
    Public Sub SaveSplittersToIniFile(ByVal SP1 As Integer, ByVal SP2 As Integer, ByVal SP3 As Integer)

        'Bewaar de splitposities

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        ini.WriteString("Splitters", Format(1, "000") & "S1", "" & SP1)
        ini.WriteString("Splitters", Format(1, "000") & "S2", "" & SP2)
        ini.WriteString("Splitters", Format(1, "000") & "S3", "" & SP3)

    End Sub

    ''' <summary>
    ''' Positive stored values replace the caller's ByRef values; a missing entry reads as 0 and
    ''' leaves the caller's value as it was.
    ''' </summary>
    Public Sub LoadSplittersFromIniFile(ByRef SP1 As Integer, ByRef SP2 As Integer, ByRef SP3 As Integer)

        'Haal de splitposities op, maar alleen wanneer geldig

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        Dim S1 As Integer
        Dim S2 As Integer
        Dim S3 As Integer

        S1 = CInt(ini.GetString("Splitters", Format(1, "000") & "S1", "0"))
        S2 = CInt(ini.GetString("Splitters", Format(1, "000") & "S2", "0"))
        S3 = CInt(ini.GetString("Splitters", Format(1, "000") & "S3", "0"))

        ' A stored 0 or negative value is treated as absent.
        If S1 > 0 Then
            SP1 = S1
        End If

        If S2 > 0 Then
            SP2 = S2
        End If

        If S3 > 0 Then
            SP3 = S3
        End If

    End Sub

    ''' <summary>
    ''' Same as SaveSplittersToIniFile, but in a section named SplittersLayout plus the state name,
    ''' so each layout keeps its own positions.
    ''' </summary>
    Public Sub SaveSplittersLayoutToIniFile(ByVal strStateName As String, ByVal SP1 As Integer, ByVal SP2 As Integer, ByVal SP3 As Integer)

        'Bewaar de splitposities

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        ini.WriteString("SplittersLayout" & strStateName, Format(1, "000") & "S1", "" & SP1)
        ini.WriteString("SplittersLayout" & strStateName, Format(1, "000") & "S2", "" & SP2)
        ini.WriteString("SplittersLayout" & strStateName, Format(1, "000") & "S3", "" & SP3)

    End Sub

    ''' <summary>
    ''' Reads the section written by SaveSplittersLayoutToIniFile for this state name; only positive
    ''' values replace the caller's values.
    ''' </summary>
    Public Sub LoadSplittersLayoutFromIniFile(ByVal strStateName As String, ByRef SP1 As Integer, ByRef SP2 As Integer, ByRef SP3 As Integer)

        'Haal de splitposities op, maar alleen wanneer geldig

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        Dim S1 As Integer
        Dim S2 As Integer
        Dim S3 As Integer

        S1 = CInt(ini.GetString("SplittersLayout" & strStateName, Format(1, "000") & "S1", "0"))
        S2 = CInt(ini.GetString("SplittersLayout" & strStateName, Format(1, "000") & "S2", "0"))
        S3 = CInt(ini.GetString("SplittersLayout" & strStateName, Format(1, "000") & "S3", "0"))

        If S1 > 0 Then
            SP1 = S1
        End If

        If S2 > 0 Then
            SP2 = S2
        End If

        If S3 > 0 Then
            SP3 = S3
        End If

    End Sub

    ''' <summary>
    ''' Shows the about box; the version line joins the three ProgramID version parts with dots.
    ''' </summary>
    Public Sub OverDitProgramma()

        MsgBox("Prireza's Nutriënten Rekenaar, Voorjaar 2021" & vbCrLf _
         & vbCrLf _
         & "Versie: " & ProgramID.Version1 & "." & ProgramID.version2 & "." & ProgramID.version3 & vbCrLf _
         & vbCrLf _
         & "Copyrights " & ProgramID.ProductionYear & vbCrLf _
         & "Prireza Innovative Engineering" & vbCrLf _
         & vbCrLf _
         & "Voorbeeldstraat 1" & vbCrLf _
         & "1234 AB Voorbeeldstad, Nederland" & vbCrLf _
         & "000-0000000", MsgBoxStyle.OkOnly, "Over dit programma")

    End Sub

    ''' <summary>
    ''' Cuts the text before the first strDeli off strIn and returns it, leaving strIn with the rest
    ''' after the delimiter; without a delimiter it returns all of strIn and empties it. Example:
    ''' "LIOK" &amp; vbLf &amp; "PRINT_WERKBLAD" returns "LIOK" and leaves "PRINT_WERKBLAD". An
    ''' empty strDeli matches at position 1, returning "" and leaving strIn unchanged.
    ''' </summary>
    Public Function LeftDeli(ByRef strIn As String, ByVal strDeli As String) As String

        Dim pos As Integer
        Dim strOut As String

        pos = InStr(strIn, strDeli)
        If pos = 0 Then
            strOut = strIn
            strIn = ""
            Return strOut
        Else
            strOut = Left(strIn, pos - 1)
            strIn = Mid(strIn, pos + Len(strDeli))
            Return strOut
        End If

    End Function

    ''' <summary>
    ''' Post-increment: with S = 3 it returns 3 and leaves S at 4.
    ''' </summary>
    Public Function pfunc_StepUp(ByRef S As Integer) As Integer
        ' Geeft de huidige waarde terug en verhoogt de variabele met 1

        Dim Z As Integer

        Z = S
        S = S + 1

        Return Z

    End Function

    ''' <summary>
    ''' Host part of the licensing URLs, joined after GetProto.
    ''' </summary>
    Public Function GetDomain() As String
        ' Get the domain for accessing the website.

        Return "localhost"

    End Function

    ''' <summary>
    ''' Scheme prefix of the licensing URLs, including the two slashes.
    ''' </summary>
    Public Function GetProto() As String
        ' Get the protocol for accessing the website.

        Return "HTTP://"

    End Function

    ''' <summary>
    ''' Tells the user that the chosen file filter is not part of the current configuration, naming
    ''' the filter, the configuration name from Mods and the operation in the title.
    ''' </summary>
    Public Sub GSub_Mod_FileFilterErr(ByVal strFilternaam As String, strBewerking As String)

        MsgBox("Het " + strFilternaam + "-filter dat u heeft gekozen is niet aanwezig in de huidige samenstelling van dit programma (" + Mods.App_Configuratie_Naam + "). " + _
               "Neem contact met ons op of ga naar de website prireza.example voor meer informatie over modules en prijzen.", MsgBoxStyle.Exclamation, _
         strBewerking + " niet mogelijk")

    End Sub

    ''' <summary>
    ''' Sets the default feature set, then, when both a user e-mail and a licence key are stored,
    ''' posts them with the program identity to the licensing service and switches on the features
    ''' its reply lists. The reply must start with a LIOK line; each later line is one token and
    ''' unknown tokens are ignored. A failed request leaves the defaults and the licence label
    ''' unchanged.
    ''' </summary>
    Public Sub GSub_Mod_Setup(ByVal f As frm_Start)

        ' Default
        Mods.App_Configuratie_Naam = "Educationeel, Beperkt, Vrij van licensering"
        Mods.App_Configuratie_Type = 1 ' Educational, Free

        Mods.File_Encrypted_Werkblad_Bewaren = True
        Mods.File_Encrypted_Werkblad_Openen = True
        Mods.File_Encrypted_Samenstelling_Bewaren = True
        Mods.File_Encrypted_Samenstelling_Openen = True
        Mods.File_Encrypted_Rekenregels_Bewaren = True
        Mods.File_Encrypted_Rekenregels_Openen = True

        Mods.File_Werkblad_Openen = True
        Mods.File_Samenstelling_Openen = True
        Mods.File_Rekenregels_Openen = True

        ' Default open filter index 4 and save index 1; each licensed tier sets both to 1.
        Mods.File_Default_Filter_Openen = 4
        Mods.File_Default_Filter_Bewaren = 1

        ' Open CHECK-Licence webservice, pass user-EMAIL, user-Licensekey as parameters.

        If GetUserEmail() <> "" And GetUserLicense() <> "" Then

            Dim wp As New cls_WEBPOST
            ' URL is protocol plus domain plus the fixed licence path.
            wp.Url = GetProto() + GetDomain() + "/TORVIBEX/licensing/license.php"

            wp.Header_add("Agent", "TORVIBEX/1.0")

            ' Stuur onderstaande velden en waarden door naar de server waarop de Webservice wordt uitgevoerd.

            wp.Field_add("email", GetUserEmail())
            wp.Field_add("authkey", GetUserLicense())
            wp.Field_add("program", "TORVIBEX")
            wp.Field_add("version", ProgramID.Version1 & "." & ProgramID.version2 & "." & ProgramID.version3)
            wp.Field_add("productionyear", ProgramID.ProductionYear)
            wp.Field_add("nevodatabaseyear", ProgramID.NevoDatabaseYear)
            wp.Field_add("programstring", ProgramID.ProgramString)

            ' Start Webservice.

            wp.HTTPResource_get("", "", "")

            ' Verwerk de codes die de webservice teruggeeft.

            If wp.Failed = False Then

                Dim resp As String = wp.Response

                ' LeftDeli consumes the first line; the loop then consumes one line per pass until
                ' nothing is left.
                If (LeftDeli(resp, vbLf)) = "LIOK" Then
                    Do Until resp = ""
                        Dim s = LeftDeli(resp, vbLf)
                        Select Case s

                            Case "OPSTARTEN_WERKBLAD_HERLADEN"
                                Mods.OPSTARTEN_WERKBLAD_HERLADEN = True

                            Case "PRINT_SAMENSTELLING"
                                Mods.PRINT_SAMENSTELLING = True

                            Case "PRINT_REKENREGELS"
                                Mods.PRINT_REKENREGELS = True

                            Case "PRINT_WERKBLAD"
                                Mods.PRINT_WERKBLAD = True

                            Case "PROGRAM_BASE"
                                Mods.PROGRAM_BASE = True

                            Case "SERVICE_SUPPORT_ISSUE"
                                Mods.SERVICE_SUPPORT_ISSUE = True

                            Case "EDU_BASE"
                                f.lblLicence.Text = "EduFree"

                            ' The three tier tokens set the same flags and filter indexes and
                            ' differ only in the label text; each also switches on the plain save
                            ' flags that the default leaves off.
                            Case "EDU_BASE1"
                                ' Licensed-Educational
                                Mods.App_Configuratie_Naam = "Jaarlijks gelicenseerde modules"
                                Mods.App_Configuratie_Type = 2

                                Mods.File_Encrypted_Werkblad_Bewaren = True
                                Mods.File_Encrypted_Werkblad_Openen = True
                                Mods.File_Encrypted_Samenstelling_Bewaren = True
                                Mods.File_Encrypted_Samenstelling_Openen = True
                                Mods.File_Encrypted_Rekenregels_Bewaren = True
                                Mods.File_Encrypted_Rekenregels_Openen = True

                                Mods.File_Werkblad_Openen = True
                                Mods.File_Werkblad_Bewaren = True
                                Mods.File_Samenstelling_Openen = True
                                Mods.File_Samenstelling_Bewaren = True
                                Mods.File_Rekenregels_Openen = True
                                Mods.File_Rekenregels_Bewaren = True

                                Mods.File_Default_Filter_Openen = 1
                                Mods.File_Default_Filter_Bewaren = 1

                                f.lblLicence.Text = "Edu"

                            Case "PRIVATE_BASE"
                                ' Licensed-Personal
                                Mods.App_Configuratie_Naam = "Jaarlijks gelicenseerde modules"
                                Mods.App_Configuratie_Type = 2 ' Professional

                                Mods.File_Encrypted_Werkblad_Bewaren = True
                                Mods.File_Encrypted_Werkblad_Openen = True
                                Mods.File_Encrypted_Samenstelling_Bewaren = True
                                Mods.File_Encrypted_Samenstelling_Openen = True
                                Mods.File_Encrypted_Rekenregels_Bewaren = True
                                Mods.File_Encrypted_Rekenregels_Openen = True

                                Mods.File_Werkblad_Openen = True
                                Mods.File_Werkblad_Bewaren = True
                                Mods.File_Samenstelling_Openen = True
                                Mods.File_Samenstelling_Bewaren = True
                                Mods.File_Rekenregels_Openen = True
                                Mods.File_Rekenregels_Bewaren = True

                                Mods.File_Default_Filter_Openen = 1
                                Mods.File_Default_Filter_Bewaren = 1

                                f.lblLicence.Text = "Personal"

                            Case "HEALTHCARE_BASE"
                                ' Licensed-Health
                                Mods.App_Configuratie_Naam = "Jaarlijks gelicenseerde modules"
                                Mods.App_Configuratie_Type = 2

                                Mods.File_Encrypted_Werkblad_Bewaren = True
                                Mods.File_Encrypted_Werkblad_Openen = True
                                Mods.File_Encrypted_Samenstelling_Bewaren = True
                                Mods.File_Encrypted_Samenstelling_Openen = True
                                Mods.File_Encrypted_Rekenregels_Bewaren = True
                                Mods.File_Encrypted_Rekenregels_Openen = True

                                Mods.File_Werkblad_Openen = True
                                Mods.File_Werkblad_Bewaren = True
                                Mods.File_Samenstelling_Openen = True
                                Mods.File_Samenstelling_Bewaren = True
                                Mods.File_Rekenregels_Openen = True
                                Mods.File_Rekenregels_Bewaren = True

                                Mods.File_Default_Filter_Openen = 1
                                Mods.File_Default_Filter_Bewaren = 1

                                f.lblLicence.Text = "Health"

                        End Select
                    Loop
                Else
                    ' Geen geldige licentie: blijft "EduFree".
                    f.lblLicence.Text = "EduFree"
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Posts the identity fields plus the verification key to the confirmation service and reports
    ''' the reply: NOPE, VOOK, VODN and VONO each have their own message, any other reply gets the
    ''' failure message, and a failed request shows nothing.
    ''' </summary>
    Public Sub GSub_Mod_Verify_Order(ByVal strKey As String)

        Dim wp As New cls_WEBPOST
        wp.Url = GetProto() + GetDomain() + "/TORVIBEX/licensing/confirm.php"

        wp.Header_add("Agent", "TORVIBEX/1.0")

        ' Stuur onderstaande velden en waarden door naar de server waarop de Webservice wordt uitgevoerd.

        wp.Field_add("email", GetUserEmail())
        wp.Field_add("authkey", GetUserLicense())
        wp.Field_add("program", "TORVIBEX")
        wp.Field_add("version", ProgramID.Version1 & "." & ProgramID.version2 & "." & ProgramID.version3)
        wp.Field_add("productionyear", ProgramID.ProductionYear)
        wp.Field_add("nevodatabaseyear", ProgramID.NevoDatabaseYear)
        wp.Field_add("programstring", ProgramID.ProgramString)

        wp.Field_add("verify", strKey)

        wp.HTTPResource_get("", "", "")

        If wp.Failed = False Then

            Dim resp As String = wp.Response

            If resp = "NOPE" Then
                MsgBox("Valideren mislukt.", MsgBoxStyle.OkOnly, "Valideren beveiligingscode")
                Exit Sub
            End If

            If resp = "VOOK" Then
                MsgBox("Valideren is gelukt. Controleer uw mailbox!", MsgBoxStyle.OkOnly, "Valideren beveiligingscode")
                Exit Sub
            End If

            If resp = "VODN" Then
                MsgBox("Validatie is reeds uitgevoerd. Controleer uw mailbox!", MsgBoxStyle.OkOnly, "Valideren beveiligingscode")
                Exit Sub
            End If

            If resp = "VONO" Then
                MsgBox("Bestelorder is leeg!", MsgBoxStyle.OkOnly, "Valideren beveiligingscode")
                Exit Sub
            End If

            MsgBox("Valideren mislukt.", MsgBoxStyle.OkOnly, "Valideren beveiligingscode")

        End If
    End Sub

    ''' <summary>
    ''' Applies a named colour scheme to an editable list view. The key is "area:panel:scheme" after
    ''' Trim and LCase; five prefixes (venster:algemeen and paneel: producten, samenstelling,
    ''' rekenregels, nutrienten) each take nacht, dag, blauw, rood, groen or paars. Every case
    ''' assigns the same fifteen colour properties, so switching schemes overwrites all colours of
    ''' the previous one, and an unknown key changes nothing.
    ''' </summary>
    Public Sub SetColorOfLV(ByVal lv As cls_ListViewEditable, ByVal strColorScheme As String)

        Select Case LCase(Trim(strColorScheme))

            ' 1. Venster:Algemeen

            Case "venster:algemeen:nacht"
                ' Nacht is the only scheme with light text on a dark background and a gold
                ' background for the edited cell.
                lv.ForeColor = Color.LightGreen
                lv.BackColor = Color.DimGray
                lv.EditedCellForeColor = Color.Maroon
                lv.EditedCellBackColor = Color.Gold
                lv.GridColor = Color.Silver

                ' In this scheme locked cells keep the dark background with white text, and locked
                ' selections stay grey.
                lv.LockedForeColor = Color.White
                lv.LockedBackColor = Color.DimGray

                lv.LockedSelectionForeColor = Color.Silver
                lv.LockedSelectionBackColor = Color.DimGray

                lv.LockedSelectionCellForeColor = Color.Silver
                lv.LockedSelectionCellBackColor = Color.Gray

                lv.SelectionForeColor = Color.Gold
                lv.SelectionBackColor = Color.DimGray

                lv.SelectionCellForeColor = Color.Black
                lv.SelectionCellBackColor = Color.Gold

            Case "venster:algemeen:dag"
                ' Dag uses black on white with a grey selection; its edited cell keeps the plain
                ' white background.
                lv.ForeColor = Color.Black
                lv.BackColor = Color.White
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.LightGray

                lv.LockedForeColor = Color.DimGray
                lv.LockedBackColor = Color.White

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.DarkGray

                lv.LockedSelectionCellForeColor = Color.White
                lv.LockedSelectionCellBackColor = Color.Black

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.DarkGray

                lv.SelectionCellForeColor = Color.White
                lv.SelectionCellBackColor = Color.Black

            Case "venster:algemeen:blauw"
                ' Blauw, rood, groen and paars share one pattern: black text on a tinted
                ' background, a darker tone of that hue for grid and locked text, white text on a
                ' middle tone for the selected row, and gold text on the darkest tone for the
                ' selected cell.
                lv.ForeColor = Color.Black
                lv.BackColor = Color.LightSteelBlue
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.MidnightBlue

                lv.LockedForeColor = Color.MidnightBlue
                lv.LockedBackColor = Color.LightSteelBlue

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.SteelBlue

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.MidnightBlue

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.SteelBlue

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.MidnightBlue

            Case "venster:algemeen:rood"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.BurlyWood
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.Maroon

                lv.LockedForeColor = Color.Maroon
                lv.LockedBackColor = Color.BurlyWood

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Brown

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.Maroon

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Brown

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.Maroon

            Case "venster:algemeen:groen"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.DarkKhaki
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkOliveGreen

                lv.LockedForeColor = Color.DarkGreen
                lv.LockedBackColor = Color.DarkKhaki

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Olive

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkOliveGreen

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Olive

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkOliveGreen

            Case "venster:algemeen:paars"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.Thistle
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkViolet

                lv.LockedForeColor = Color.Purple
                lv.LockedBackColor = Color.Thistle

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.MediumOrchid

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkViolet

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.MediumOrchid

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkViolet

            ' 2. Paneel:Producten

            Case "paneel:producten:nacht"
                ' The panel prefixes repeat the venster:algemeen palettes; SetColorMain only
                ' builds paneel: keys, so these are the cases it reaches.
                lv.ForeColor = Color.LightGreen
                lv.BackColor = Color.DimGray
                lv.EditedCellForeColor = Color.Maroon
                lv.EditedCellBackColor = Color.Gold
                lv.GridColor = Color.Silver

                lv.LockedForeColor = Color.White
                lv.LockedBackColor = Color.DimGray

                lv.LockedSelectionForeColor = Color.Silver
                lv.LockedSelectionBackColor = Color.DimGray

                lv.LockedSelectionCellForeColor = Color.Silver
                lv.LockedSelectionCellBackColor = Color.Gray

                lv.SelectionForeColor = Color.Gold
                lv.SelectionBackColor = Color.DimGray

                lv.SelectionCellForeColor = Color.Black
                lv.SelectionCellBackColor = Color.Gold

            Case "paneel:producten:dag"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.White
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.LightGray

                lv.LockedForeColor = Color.DimGray
                lv.LockedBackColor = Color.White

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.DarkGray

                lv.LockedSelectionCellForeColor = Color.White
                lv.LockedSelectionCellBackColor = Color.Black

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.DarkGray

                lv.SelectionCellForeColor = Color.White
                lv.SelectionCellBackColor = Color.Black

            Case "paneel:producten:blauw"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.LightSteelBlue
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.MidnightBlue

                lv.LockedForeColor = Color.MidnightBlue
                lv.LockedBackColor = Color.LightSteelBlue

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.SteelBlue

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.MidnightBlue

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.SteelBlue

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.MidnightBlue

            Case "paneel:producten:rood"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.BurlyWood
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.Maroon

                lv.LockedForeColor = Color.Maroon
                lv.LockedBackColor = Color.BurlyWood

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Brown

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.Maroon

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Brown

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.Maroon

            Case "paneel:producten:groen"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.DarkKhaki
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkOliveGreen

                lv.LockedForeColor = Color.DarkGreen
                lv.LockedBackColor = Color.DarkKhaki

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Olive

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkOliveGreen

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Olive

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkOliveGreen

            Case "paneel:producten:paars"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.Thistle
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkViolet

                lv.LockedForeColor = Color.Purple
                lv.LockedBackColor = Color.Thistle

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.MediumOrchid

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkViolet

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.MediumOrchid

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkViolet

            ' 3. Paneel:Samenstelling

            Case "paneel:samenstelling:nacht"
                ' Composition panel palettes, the same six as above; SetColorMain passes
                ' uctl_lv_Samenstelling here.
                lv.ForeColor = Color.LightGreen
                lv.BackColor = Color.DimGray
                lv.EditedCellForeColor = Color.Maroon
                lv.EditedCellBackColor = Color.Gold
                lv.GridColor = Color.Silver

                lv.LockedForeColor = Color.White
                lv.LockedBackColor = Color.DimGray

                lv.LockedSelectionForeColor = Color.Silver
                lv.LockedSelectionBackColor = Color.DimGray

                lv.LockedSelectionCellForeColor = Color.Silver
                lv.LockedSelectionCellBackColor = Color.Gray

                lv.SelectionForeColor = Color.Gold
                lv.SelectionBackColor = Color.DimGray

                lv.SelectionCellForeColor = Color.Black
                lv.SelectionCellBackColor = Color.Gold

            Case "paneel:samenstelling:dag"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.White
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.LightGray

                lv.LockedForeColor = Color.DimGray
                lv.LockedBackColor = Color.White

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.DarkGray

                lv.LockedSelectionCellForeColor = Color.White
                lv.LockedSelectionCellBackColor = Color.Black

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.DarkGray

                lv.SelectionCellForeColor = Color.White
                lv.SelectionCellBackColor = Color.Black

            Case "paneel:samenstelling:blauw"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.LightSteelBlue
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.MidnightBlue

                lv.LockedForeColor = Color.MidnightBlue
                lv.LockedBackColor = Color.LightSteelBlue

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.SteelBlue

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.MidnightBlue

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.SteelBlue

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.MidnightBlue

            Case "paneel:samenstelling:rood"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.BurlyWood
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.Maroon

                lv.LockedForeColor = Color.Maroon
                lv.LockedBackColor = Color.BurlyWood

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Brown

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.Maroon

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Brown

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.Maroon

            Case "paneel:samenstelling:groen"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.DarkKhaki
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkOliveGreen

                lv.LockedForeColor = Color.DarkGreen
                lv.LockedBackColor = Color.DarkKhaki

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Olive

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkOliveGreen

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Olive

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkOliveGreen

            Case "paneel:samenstelling:paars"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.Thistle
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkViolet

                lv.LockedForeColor = Color.Purple
                lv.LockedBackColor = Color.Thistle

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.MediumOrchid

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkViolet

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.MediumOrchid

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkViolet

            ' 4. Paneel:Rekenregels

            Case "paneel:rekenregels:nacht"
                ' Rules panel palettes, the same six again; SetColorMain passes
                ' uctl_lv_Rekenregels here.
                lv.ForeColor = Color.LightGreen
                lv.BackColor = Color.DimGray
                lv.EditedCellForeColor = Color.Maroon
                lv.EditedCellBackColor = Color.Gold
                lv.GridColor = Color.Silver

                lv.LockedForeColor = Color.White
                lv.LockedBackColor = Color.DimGray

                lv.LockedSelectionForeColor = Color.Silver
                lv.LockedSelectionBackColor = Color.DimGray

                lv.LockedSelectionCellForeColor = Color.Silver
                lv.LockedSelectionCellBackColor = Color.Gray

                lv.SelectionForeColor = Color.Gold
                lv.SelectionBackColor = Color.DimGray

                lv.SelectionCellForeColor = Color.Black
                lv.SelectionCellBackColor = Color.Gold

            Case "paneel:rekenregels:dag"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.White
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.LightGray

                lv.LockedForeColor = Color.DimGray
                lv.LockedBackColor = Color.White

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.DarkGray

                lv.LockedSelectionCellForeColor = Color.White
                lv.LockedSelectionCellBackColor = Color.Black

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.DarkGray

                lv.SelectionCellForeColor = Color.White
                lv.SelectionCellBackColor = Color.Black

            Case "paneel:rekenregels:blauw"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.LightSteelBlue
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.MidnightBlue

                lv.LockedForeColor = Color.MidnightBlue
                lv.LockedBackColor = Color.LightSteelBlue

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.SteelBlue

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.MidnightBlue

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.SteelBlue

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.MidnightBlue

            Case "paneel:rekenregels:rood"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.BurlyWood
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.Maroon

                lv.LockedForeColor = Color.Maroon
                lv.LockedBackColor = Color.BurlyWood

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Brown

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.Maroon

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Brown

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.Maroon

            Case "paneel:rekenregels:groen"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.DarkKhaki
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkOliveGreen

                lv.LockedForeColor = Color.DarkGreen
                lv.LockedBackColor = Color.DarkKhaki

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Olive

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkOliveGreen

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Olive

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkOliveGreen

            Case "paneel:rekenregels:paars"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.Thistle
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkViolet

                lv.LockedForeColor = Color.Purple
                lv.LockedBackColor = Color.Thistle

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.MediumOrchid

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkViolet

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.MediumOrchid

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkViolet

            ' 5. Paneel:Nutrienten

            Case "paneel:nutrienten:nacht"
                ' Nutrient panel palettes, the same six again; SetColorMain passes
                ' uctl_Lv_Nutrienten here.
                lv.ForeColor = Color.LightGreen
                lv.BackColor = Color.DimGray
                lv.EditedCellForeColor = Color.Maroon
                lv.EditedCellBackColor = Color.Gold
                lv.GridColor = Color.Silver

                lv.LockedForeColor = Color.White
                lv.LockedBackColor = Color.DimGray

                lv.LockedSelectionForeColor = Color.Silver
                lv.LockedSelectionBackColor = Color.DimGray

                lv.LockedSelectionCellForeColor = Color.Silver
                lv.LockedSelectionCellBackColor = Color.Gray

                lv.SelectionForeColor = Color.Gold
                lv.SelectionBackColor = Color.DimGray

                lv.SelectionCellForeColor = Color.Black
                lv.SelectionCellBackColor = Color.Gold

            Case "paneel:nutrienten:dag"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.White
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.LightGray

                lv.LockedForeColor = Color.DimGray
                lv.LockedBackColor = Color.White

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.DarkGray

                lv.LockedSelectionCellForeColor = Color.White
                lv.LockedSelectionCellBackColor = Color.Black

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.DarkGray

                lv.SelectionCellForeColor = Color.White
                lv.SelectionCellBackColor = Color.Black

            Case "paneel:nutrienten:blauw"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.LightSteelBlue
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.MidnightBlue

                lv.LockedForeColor = Color.MidnightBlue
                lv.LockedBackColor = Color.LightSteelBlue

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.SteelBlue

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.MidnightBlue

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.SteelBlue

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.MidnightBlue

            Case "paneel:nutrienten:rood"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.BurlyWood
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.Maroon

                lv.LockedForeColor = Color.Maroon
                lv.LockedBackColor = Color.BurlyWood

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Brown

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.Maroon

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Brown

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.Maroon

            Case "paneel:nutrienten:groen"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.DarkKhaki
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkOliveGreen

                lv.LockedForeColor = Color.DarkGreen
                lv.LockedBackColor = Color.DarkKhaki

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.Olive

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkOliveGreen

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.Olive

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkOliveGreen

            Case "paneel:nutrienten:paars"
                lv.ForeColor = Color.Black
                lv.BackColor = Color.Thistle
                lv.EditedCellForeColor = Color.Black
                lv.EditedCellBackColor = Color.White
                lv.GridColor = Color.DarkViolet

                lv.LockedForeColor = Color.Purple
                lv.LockedBackColor = Color.Thistle

                lv.LockedSelectionForeColor = Color.White
                lv.LockedSelectionBackColor = Color.MediumOrchid

                lv.LockedSelectionCellForeColor = Color.Gold
                lv.LockedSelectionCellBackColor = Color.DarkViolet

                lv.SelectionForeColor = Color.White
                lv.SelectionBackColor = Color.MediumOrchid

                lv.SelectionCellForeColor = Color.Gold
                lv.SelectionCellBackColor = Color.DarkViolet

            ' Unknown or empty scheme names fall through here and leave the list's colours as they
            ' are, which lets SetColorMain's general setting stand for a panel whose own entry is
            ' empty.
            Case Else
                ' Nothing

        End Select

    End Sub


    ''' <summary>
    ''' Reads the ModKleuren section of config.ini: AlgemeneVensters is applied to all four panels
    ''' first, then each panel's own entry is applied on top. Example: AlgemeneVensters set to Blauw
    ''' with SamenstellingPaneel set to Rood leaves three panels blue and the composition panel red.
    ''' </summary>
    Public Sub SetColorMain()
        ' Stelt de kleuren van alle panelen in volgens de instellingen in config.ini

        Dim ini As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        Dim strT As String
        Dim strK As String
        Dim strM As String

        strK = "ModKleuren"

        strT = "AlgemeneVensters"
        strM = ini.GetString(strK, strT, "")
        ' The general scheme goes through the paneel: keys rather than venster:algemeen, so each
        ' panel uses its own case list.
        SetColorOfLV(frm_Start.uctl_lv_producten, "paneel:producten:" & LCase(Trim(strM)))
        SetColorOfLV(frm_Start.uctl_lv_Samenstelling, "paneel:samenstelling:" & LCase(Trim(strM)))
        SetColorOfLV(frm_Start.uctl_lv_Rekenregels, "paneel:rekenregels:" & LCase(Trim(strM)))
        SetColorOfLV(frm_Start.uctl_Lv_Nutrienten, "paneel:nutrienten:" & LCase(Trim(strM)))

        ' An empty panel entry builds a key ending in a colon, which matches no case and keeps the
        ' general colours.
        strT = "ProductenPaneel"
        strM = ini.GetString(strK, strT, "")
        SetColorOfLV(frm_Start.uctl_lv_producten, "paneel:producten:" & LCase(Trim(strM)))

        strT = "SamenstellingPaneel"
        strM = ini.GetString(strK, strT, "")
        SetColorOfLV(frm_Start.uctl_lv_Samenstelling, "paneel:samenstelling:" & LCase(Trim(strM)))

        strT = "RekenregelsPaneel"
        strM = ini.GetString(strK, strT, "")
        SetColorOfLV(frm_Start.uctl_lv_Rekenregels, "paneel:rekenregels:" & LCase(Trim(strM)))

        strT = "NutrientenPaneel"
        strM = ini.GetString(strK, strT, "")
        SetColorOfLV(frm_Start.uctl_Lv_Nutrienten, "paneel:nutrienten:" & LCase(Trim(strM)))

    End Sub

End Module
