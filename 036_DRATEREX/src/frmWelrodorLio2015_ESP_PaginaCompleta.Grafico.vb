' Fills an Illustrator document through COM with the data held in the form's DataGridViews and
' text boxes. WelrodorLio_Futbol_Rellenar_Grafico starts Illustrator, opens the file named by
' sFicheroDes, then passes each grid to helper routines together with two aligned arrays: grid
' column keys and document element names. A shared block of classification, result, separator,
' statistics and JOR text calls runs on every call, and iModelo adds one of three optional blocks.
' WelrodorLio_Rellenar_Grafico_Cuadro writes a grid's columns into numbered CUADRO_RES and
' CUADRO_FON text frames of the active document. When bTextFace is off, it also draws a square
' behind each non-empty cell. The two methods share the form field appRef, which must already hold
' a running Illustrator instance with an open document before the square routine runs.
Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each cNOM array lists the same keys as its cRES array, in the same order, with a block
    ''' prefix added (CLF1_, FRA_CLF1_ and so on), so a new field must go at the same index in both.
    ''' Grids are called with row bounds 0 to 99, except the statistics grids further down, which
    ''' use 0 to 5.
    ''' </summary>
    Public Sub WelrodorLio_Futbol_Rellenar_Grafico(ByVal iModelo As Int16)
        ' CreateObject binds late to Illustrator by its ProgID. appRef is a form-level field, and
        ' WelrodorLio_Rellenar_Grafico_Cuadro later reads the opened document from it through
        ' ActiveDocument.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)
        Dim cRES As Array
        ' The first classification block has the widest key set, 26 entries, including ULT4, the
        ' home/away played counts and the four PF_/PC_ keys that no other block sends.
        cRES = {"PTO", "EQU", "PUN", "ULT4", "PJ", "PG", "PE", "PP",
                "PJC", "PGC", "PEC", "PPC", "PJF", "PGF", "PEF", "PPF",
                "GF", "GC", "GFC", "GCC", "GFF", "GCF",
                    "PF_LAN", "PF_MAR", "PC_LAN", "PC_MAR"}
        Dim cNOM As Array
        cNOM = {"CLF1_PTO", "CLF1_EQU", "CLF1_PUN", "CLF1_ULT4", "CLF1_PJ", "CLF1_PG", "CLF1_PE", "CLF1_PP",
                "CLF1_PJC", "CLF1_PGC", "CLF1_PEC", "CLF1_PPC", "CLF1_PJF", "CLF1_PGF", "CLF1_PEF", "CLF1_PPF",
                "CLF1_GF", "CLF1_GC", "CLF1_GFC", "CLF1_GCC", "CLF1_GFF", "CLF1_GCF",
                "CLF1_PF_LAN", "CLF1_PF_MAR", "CLF1_PC_LAN", "CLF1_PC_MAR"}
        ' The two empty arguments leave those optional parameters at their defaults, and True is
        ' passed the same way on every call in this method.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF1, 0, 99, True, , , cRES, cNOM)
        ' RES and PRO grids pass their four keys inline instead of going through cRES/cNOM.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES1, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"RES1_EQUL", "RES1_EQUV", "RES1_RESL", "RES1_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvPRO1, 0, 99, True, , , {"EQUL", "EQUV", "FECHA", "HORA"}, {"PRO1_EQUL", "PRO1_EQUV", "PRO1_FECHA", "PRO1_HORA"})

        'IR
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "PGC", "PEC", "PPC", "PGF", "PEF", "PPF",
                "GF", "GC", "GFC", "GCC", "GFF", "GCF"}

        ' This block sends 19 keys against the 26 above: ULT4, PJC, PJF, PF_LAN, PF_MAR, PC_LAN
        ' and PC_MAR are left out.
        cNOM = {"CLF2_PTO", "CLF2_EQU", "CLF2_PUN", "CLF2_PJ", "CLF2_PG", "CLF2_PE", "CLF2_PP",
                "CLF2_PGC", "CLF2_PEC", "CLF2_PPC", "CLF2_PGF", "CLF2_PEF", "CLF2_PPF",
                "CLF2_GF", "CLF2_GC", "CLF2_GFC", "CLF2_GCC", "CLF2_GFF", "CLF2_GCF"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES2, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"RES2_EQUL", "RES2_EQUV", "RES2_RESL", "RES2_RESV"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvPRO2, 0, 99, True, , , {"EQUL", "EQUV", "FECHA", "HORA"}, {"PRO2_EQUL", "PRO2_EQUV", "PRO2_FECHA", "PRO2_HORA"})

        ' cSeparador is one variable reused by every separator call. It starts as a bar for
        ' RES2_SEP.
        Dim cSeparador As String
        cSeparador = "|"
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRES2, 0, 99, cSeparador, "RES2_SEP")
        ' When dgvPRO2 has no rows, PRO2_SEP receives a space instead of a bar. Each later block
        ' sets "|" again before its own separator call, so this blank never reaches them.
        If dgvPRO2.RowCount = 0 Then
            cSeparador = " "
        End If
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvPRO2, 0, 99, cSeparador, "PRO2_SEP")

        '2B1
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        ' The two group blocks and all the national blocks below use the same nine-key set and
        ' differ only in grid and prefix.
        cNOM = {"LRFEF_G1_CLF1_PTO", "LRFEF_G1_CLF1_EQU", "LRFEF_G1_CLF1_PUN", "LRFEF_G1_CLF1_PJ", "LRFEF_G1_CLF1_PG", "LRFEF_G1_CLF1_PE", "LRFEF_G1_CLF1_PP",
                "LRFEF_G1_CLF1_GF", "LRFEF_G1_CLF1_GC"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2B1, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES2B1, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"LRFEF_G1_RES1_EQUL", "LRFEF_G1_RES1_EQUV", "LRFEF_G1_RES1_RESL", "LRFEF_G1_RES1_RESV"})

        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        cNOM = {"LRFEF_G2_CLF1_PTO", "LRFEF_G2_CLF1_EQU", "LRFEF_G2_CLF1_PUN", "LRFEF_G2_CLF1_PJ", "LRFEF_G2_CLF1_PG", "LRFEF_G2_CLF1_PE", "LRFEF_G2_CLF1_PP",
                "LRFEF_G2_CLF1_GF", "LRFEF_G2_CLF1_GC"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF2B2, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRES2B2, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"LRFEF_G2_RES1_EQUL", "LRFEF_G2_RES1_EQUV", "LRFEF_G2_RES1_RESL", "LRFEF_G2_RES1_RESV"})

        'I Francesa
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        cNOM = {"FRA_CLF1_PTO", "FRA_CLF1_EQU", "FRA_CLF1_PUN", "FRA_CLF1_PJ", "FRA_CLF1_PG", "FRA_CLF1_PE", "FRA_CLF1_PP",
                "FRA_CLF1_GF", "FRA_CLF1_GC"}
        ' Every national block repeats the same three steps: classification grid, results grid,
        ' then the bar separator for its results frame.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_FRA, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_FRA, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"FRA_RES1_EQUL", "FRA_RES1_EQUV", "FRA_RES1_RESL", "FRA_RES1_RESV"})
        cSeparador = "|"
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_FRA, 0, 99, cSeparador, "FRA_RES1_SEP")

        'I Inglesa
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        cNOM = {"ING_CLF1_PTO", "ING_CLF1_EQU", "ING_CLF1_PUN", "ING_CLF1_PJ", "ING_CLF1_PG", "ING_CLF1_PE", "ING_CLF1_PP",
                "ING_CLF1_GF", "ING_CLF1_GC"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ING, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_ING, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"ING_RES1_EQUL", "ING_RES1_EQUV", "ING_RES1_RESL", "ING_RES1_RESV"})
        cSeparador = "|"
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_ING, 0, 99, cSeparador, "ING_RES1_SEP")

        'I Italiana
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        cNOM = {"ITA_CLF1_PTO", "ITA_CLF1_EQU", "ITA_CLF1_PUN", "ITA_CLF1_PJ", "ITA_CLF1_PG", "ITA_CLF1_PE", "ITA_CLF1_PP",
                "ITA_CLF1_GF", "ITA_CLF1_GC"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ITA, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_ITA, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"ITA_RES1_EQUL", "ITA_RES1_EQUV", "ITA_RES1_RESL", "ITA_RES1_RESV"})
        cSeparador = "|"
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_ITA, 0, 99, cSeparador, "ITA_RES1_SEP")

        'I Alemana
        cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                "GF", "GC"}

        cNOM = {"ALE_CLF1_PTO", "ALE_CLF1_EQU", "ALE_CLF1_PUN", "ALE_CLF1_PJ", "ALE_CLF1_PG", "ALE_CLF1_PE", "ALE_CLF1_PP",
                "ALE_CLF1_GF", "ALE_CLF1_GC"}
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_ALE, 0, 99, True, , , cRES, cNOM)
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_ALE, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"ALE_RES1_EQUL", "ALE_RES1_EQUV", "ALE_RES1_RESL", "ALE_RES1_RESV"})
        cSeparador = "|"
        WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_ALE, 0, 99, cSeparador, "ALE_RES1_SEP")


        ' Only values 1, 2 and 3 add anything, and any other iModelo leaves just the shared
        ' blocks. Case 1 has no Try, so an error there leaves this method before the shared tail
        ' below runs. Cases 2 and 3 swallow any exception and carry on.
        Select Case iModelo
            Case 1
                'LIGA FEMENINA
                cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                        "GF", "GC"}

                cNOM = {"LFE_CLF1_PTO", "LFE_CLF1_EQU", "LFE_CLF1_PUN", "LFE_CLF1_PJ", "LFE_CLF1_PG", "LFE_CLF1_PE", "LFE_CLF1_PP",
                        "LFE_CLF1_GF", "LFE_CLF1_GC"}
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_LFE, 0, 99, True, , , cRES, cNOM)
                WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_LFE, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"LFE_RES1_EQUL", "LFE_RES1_EQUV", "LFE_RES1_RESL", "LFE_RES1_RESV"})
                cSeparador = "|"
                WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_LFE, 0, 99, cSeparador, "LFE_RES1_SEP")
            Case 2
                ' Both calls share one Try with an empty Catch, so an exception in the first call
                ' also skips the second, and nothing is reported.
                Try
                    Rellenar_Grafico_Champions_Proxima()
                    Rellenar_Grafico_LEuropa_Conference_Proxima()
                Catch ex As Exception
                End Try
            Case 3
                'PORTUGAL
                Try
                    cRES = {"PTO", "EQU", "PUN", "PJ", "PG", "PE", "PP",
                            "GF", "GC"}

                    cNOM = {"POR_CLF1_PTO", "POR_CLF1_EQU", "POR_CLF1_PUN", "POR_CLF1_PJ", "POR_CLF1_PG", "POR_CLF1_PE", "POR_CLF1_PP",
                            "POR_CLF1_GF", "POR_CLF1_GC"}
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCLF_POR, 0, 99, True, , , cRES, cNOM)
                    WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvRes_POR, 0, 99, True, , , {"EQUL", "EQUV", "RESL", "RESV"}, {"POR_RES1_EQUL", "POR_RES1_EQUV", "POR_RES1_RESL", "POR_RES1_RESV"})
                    cSeparador = "|"
                    WelrodorLio_Rellenar_Grafico_Datagrid_Textos(dgvRes_POR, 0, 99, cSeparador, "POR_RES1_SEP")
                Catch ex As Exception
                End Try
        End Select

        ' The dgvQUI columns go to QUI_ names over the same 0 to 99 bounds as the classification
        ' grids.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvQUI, 0, 99, True, , , {"ORDEN", "PARTIDO",
                                            "SIGNO1", "SIGNO2", "SIGNOX"}, {"QUI_ORDEN", "QUI_PARTIDO",
                                                                               "QUI_SIGNO1", "QUI_SIGNO2", "QUI_SIGNOX"})

        ' Statistics grids are called with row bounds 0 to 5 instead of 0 to 99.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_GOL_JUG_ACU, 0, 5, True, , , {"JUG", "TOT", "PEN", "FAL"}, {"GOL_JUG_ACU_JUG", "GOL_JUG_ACU_TOT", "GOL_JUG_ACU_PEN", "GOL_JUG_ACU_FAL"})

        'CIFRAS
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvCIFRAS, 0, 99, True, , , {"TOTAL", "MAX_JOR", "MAX_TOTAL", "MIN_JOR", "MIN_TOTAL"}, {"CIFRAS_TOTAL", "CIFRAS_MAX_JOR", "CIFRAS_MAX_TOTAL", "CIFRAS_MIN_JOR", "CIFRAS_MIN_TOTAL"})

        'REM_JUG_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_JOR, 0, 5, True, , , {"JUG"}, {"REM_JUG_JOR_JUG"})
        ' The TOT column is split across two calls. Bounds 0 to 0 send only the first row to the
        ' _PRIMERO name, and bounds 1 to 5 send the remaining rows to the plain name, while the
        ' name column covers rows 0 to 5 in one call. Every statistics block below follows this
        ' same three-call pattern.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_JOR, 0, 0, True, , , {"TOT"}, {"REM_JUG_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_JOR, 1, 5, True, , , {"TOT"}, {"REM_JUG_JOR_TOT"})

        'FAL_JUG_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_JOR, 0, 5, True, , , {"JUG"}, {"FAL_JUG_JOR_JUG"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_JOR, 0, 0, True, , , {"TOT"}, {"FAL_JUG_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_JOR, 1, 5, True, , , {"TOT"}, {"FAL_JUG_JOR_TOT"})

        'PAR_JUG_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_JOR, 0, 5, True, , , {"JUG"}, {"PAR_JUG_JOR_JUG"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_JOR, 0, 0, True, , , {"TOT"}, {"PAR_JUG_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_JOR, 1, 5, True, , , {"TOT"}, {"PAR_JUG_JOR_TOT"})

        'REM_EQU_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_JOR, 0, 5, True, , , {"EQU"}, {"REM_EQU_JOR_EQU"})
        ' Team blocks pair the EQU column instead of JUG with the same split of TOT.
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_JOR, 0, 0, True, , , {"TOT"}, {"REM_EQU_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_JOR, 1, 5, True, , , {"TOT"}, {"REM_EQU_JOR_TOT"})

        'FAL_EQU_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_JOR, 0, 5, True, , , {"EQU"}, {"FAL_EQU_JOR_EQU"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_JOR, 0, 0, True, , , {"TOT"}, {"FAL_EQU_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_JOR, 1, 5, True, , , {"TOT"}, {"FAL_EQU_JOR_TOT"})

        'PAR_EQU_JOR
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_JOR, 0, 5, True, , , {"EQU"}, {"PAR_EQU_JOR_EQU"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_JOR, 0, 0, True, , , {"TOT"}, {"PAR_EQU_JOR_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_JOR, 1, 5, True, , , {"TOT"}, {"PAR_EQU_JOR_TOT"})

        'REM_JUG_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_ACU, 0, 5, True, , , {"JUG"}, {"REM_JUG_ACU_JUG"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_ACU, 0, 0, True, , , {"TOT"}, {"REM_JUG_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_JUG_ACU, 1, 5, True, , , {"TOT"}, {"REM_JUG_ACU_TOT"})

        'FAL_JUG_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_ACU, 0, 5, True, , , {"JUG"}, {"FAL_JUG_ACU_JUG"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_ACU, 0, 0, True, , , {"TOT"}, {"FAL_JUG_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_JUG_ACU, 1, 5, True, , , {"TOT"}, {"FAL_JUG_ACU_TOT"})

        'PAR_JUG_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_ACU, 0, 5, True, , , {"JUG"}, {"PAR_JUG_ACU_JUG"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_ACU, 0, 0, True, , , {"TOT"}, {"PAR_JUG_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_JUG_ACU, 1, 5, True, , , {"TOT"}, {"PAR_JUG_ACU_TOT"})

        'REM_EQU_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_ACU, 0, 5, True, , , {"EQU"}, {"REM_EQU_ACU_EQU"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_ACU, 0, 0, True, , , {"TOT"}, {"REM_EQU_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_REM_EQU_ACU, 1, 5, True, , , {"TOT"}, {"REM_EQU_ACU_TOT"})

        'FAL_EQU_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_ACU, 0, 5, True, , , {"EQU"}, {"FAL_EQU_ACU_EQU"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_ACU, 0, 0, True, , , {"TOT"}, {"FAL_EQU_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_FAL_EQU_ACU, 1, 5, True, , , {"TOT"}, {"FAL_EQU_ACU_TOT"})

        'PAR_EQU_ACU
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_ACU, 0, 5, True, , , {"EQU"}, {"PAR_EQU_ACU_EQU"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_ACU, 0, 0, True, , , {"TOT"}, {"PAR_EQU_ACU_TOT_PRIMERO"})
        WelrodorLio_Rellenar_Grafico_DataGrid_desde_Array(dgvEST_PAR_EQU_ACU, 1, 5, True, , , {"TOT"}, {"PAR_EQU_ACU_TOT"})

        'Jornadas
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor1.Text, "CLF1_JOR")
        ' Each JOR element gets the current Text of its text box, passed as a plain string rather
        ' than a grid.
        WelrodorLio_Rellenar_Grafico_Textos(txt_JorQui.Text, "QUI_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor2.Text, "CLF2_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor2B1.Text, "LRFEF_G1_CLF1_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor2B1.Text, "LRFEF_G2_CLF1_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_FRA.Text, "FRA_CLF1_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_ING.Text, "ING_CLF1_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_ITA.Text, "ITA_CLF1_JOR")
        WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_ALE.Text, "ALE_CLF1_JOR")

        ' Mirrors the first Select: the JOR text is written only for model 1 or 3, whose blocks
        ' were filled above, and model 2 adds none.
        Select Case iModelo
            Case 1
                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_LFE.Text, "LFE_CLF1_JOR")
            Case 3
                WelrodorLio_Rellenar_Grafico_Textos(txt_Jor_POR.Text, "POR_CLF1_JOR")
        End Select

    End Sub

    ''' <summary>
    ''' Columns 0 and 1 of the grid are never read, and data starts at column 2. appRef must already
    ''' point to Illustrator with a document open, because every write goes through ActiveDocument.
    ''' </summary>
    Public Sub WelrodorLio_Rellenar_Grafico_Cuadro(ByVal dgv As DataGridView)
        Dim cTexto As String
        Dim cTextoFace As String
        Dim x As Int16
        Dim y As Integer

        'DATOS
        For x = 2 To dgv.ColumnCount - 1
            ' Only columns up to index RowCount + 1 are used, so at most RowCount data columns are
            ' written. For example, with 20 rows and 25 columns, columns 2 to 21 fill frames 1 to
            ' 20 and columns 22 to 24 are skipped.
            If x <= dgv.RowCount + 1 Then
                cTexto = ""
                cTextoFace = ""
                For y = 0 To dgv.RowCount - 1
                    ' Rows are joined with vbCr. A blank cell still adds a space, so both strings
                    ' are non-empty after the first row and every later row gets its break, which
                    ' keeps line n matched to grid row n.
                    If cTexto <> "" Then
                        cTexto = cTexto & vbCr
                    End If
                    If cTextoFace <> "" Then
                        cTextoFace = cTextoFace & vbCr
                    End If
                    ' Trim returns an empty string for a Nothing value, so unset cells count as
                    ' blank. The face text holds one character per row: "p" for a filled cell and
                    ' a space for an empty one.
                    If Trim(dgv(x, y).Value) = "" Then
                        cTexto = cTexto & " "
                        cTextoFace = cTextoFace & " "
                    Else
                        cTexto = cTexto & Trim(dgv(x, y).Value)
                        cTextoFace = cTextoFace & "p"
                    End If
                Next
                ' Frame numbers are x - 1, so column 2 fills CUADRO_RES1 and CUADRO_FON1, and Trim
                ' turns the number into its string form.
                appRef.ActiveDocument.TextFrames("CUADRO_RES" & Trim(x - 1)).Contents = cTexto
                ' With bTextFace on, the FON frame receives the p/space pattern. Otherwise it is
                ' emptied and the block below draws squares instead.
                If bTextFace Then
                    appRef.ActiveDocument.TextFrames("CUADRO_FON" & Trim(x - 1)).Contents = cTextoFace
                Else
                    appRef.ActiveDocument.TextFrames("CUADRO_FON" & Trim(x - 1)).Contents = ""
                End If
            End If
        Next

        If Not bTextFace Then
            '---FONDOS----
            newLayer = appRef.ActiveDocument.Layers("DATOS CUADRO").Layers("FONDOS")
            newGroup = newLayer.GroupItems.Add
            newGroup.Name = UCase("AUX_FONDOS")

            ' Layout values in document units: each cell is 11.5 wide and 11.5 high on a 13.5
            ' pitch, leaving a gap of 2 between squares. The first column starts at x 178, and
            ' each column restarts at y 374 and moves down.
            xIni = 178
            xIncre = 11.5
            yIncre = 11.5

            For x = 2 To dgv.ColumnCount - 1
                ' The same column limit as the text loop is applied here, so squares line up with
                ' the frames filled above. xIni advances only for columns that pass this test.
                If x <= dgv.RowCount + 1 Then
                    yIni = 374
                    For y = 0 To dgv.RowCount - 1
                        If Trim(dgv(x, y).Value) <> "" Then
                            ' T_Array_Barras is refilled before each eps_Crear_Fondo call with the
                            ' closed outline of the current cell: top-left, top-right,
                            ' bottom-right, bottom-left, then the start point again. For column 2
                            ' and row 1, yIni is 374 - 13.5 = 360.5, which gives (178, 360.5),
                            ' (189.5, 360.5), (189.5, 349), (178, 349).
                            ReDim T_Array_Barras(0 To 4)
                            T_Array_Barras(0) = {xIni, yIni}
                            T_Array_Barras(1) = {xIni + xIncre, yIni}
                            T_Array_Barras(2) = {xIni + xIncre, yIni - yIncre}
                            T_Array_Barras(3) = {xIni, yIni - yIncre}
                            T_Array_Barras(4) = {xIni, yIni}
                            eps_Crear_Fondo(1, 221, 234, 196, 0, 0, 0, 0, 1, 0)
                        End If
                        ' The y step also runs for empty cells, so a blank leaves a gap rather
                        ' than shifting later squares up.
                        yIni = yIni - 13.5
                    Next
                    xIni = xIni + 13.5
                End If
            Next
        End If

    End Sub

End Class
