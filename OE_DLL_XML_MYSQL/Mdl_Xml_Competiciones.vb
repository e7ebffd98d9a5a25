''' <summary>
''' The general files of code 09999 that 003 (NORDABEX) asks for. TCM: the competitions in force (idEstado 0) in the
''' layout its readers take from \Drasara\Config\TCM_09999.Xml (012, 015, 023: Competiciones/ListaCompeticiones/
''' Competicion with ID, DEP, DIV, Des, RE, TEQ); TC1 the same for the competitions a master client (CLI) has services
''' of, TC1_09999_CCCCC.Xml. CCO: the competitions of a list (Listas_Items of LISTA, named DES), CCO_09999_LLLLL.Xml.
''' TPA: the parameter tables (countries, TV channels as TTV, the agency categories of the competitions, time zones).
''' </summary>
Module Mdl_Xml_Competiciones

    Private Const DEPORTE_GENERAL As Integer = 999

    Function TCM_Generar(ByRef sMensaje As String) As Short
        Dim iCli As Integer = 0
        If Datos_DLL.TipoXml = "TC1" Then
            iCli = Param_Int("CLI", 0)
            If iCli <= 0 Then
                sMensaje = "FALTA EL PARÁMETRO DE CLIENTE (CLI) PARA TC1"
                Return Codigo_Resultado.Error_Datos_Incompletos
            End If
        End If
        Dim dt As DataTable = Consulta("SELECT * FROM Competiciones WHERE IFNULL(idEstado, 0) = 0 AND (? <= 0 OR idCompe IN" &
                                       " (SELECT SER.idCompe FROM Servicios SER JOIN Clientes CLI ON CLI.idCliente = SER.idCliente" &
                                       " WHERE CLI.idClienteMaster = ?)) ORDER BY idDeporte, nbCompe", iCli, iCli)
        If dt.Rows.Count = 0 Then
            sMensaje = "NO HAY COMPETICIONES EN VIGOR" & If(iCli > 0, " CON SERVICIOS DEL CLIENTE " & iCli, "")
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = Datos_DLL.TipoXml & "_" & Format(Datos_Param.iCom, "00000") & If(iCli > 0, "_" & Format(iCli, "00000"), "") & ".Xml"
        Dim f As New Fichero_Xml("Competiciones")
        f.Abrir("ListaCompeticiones")
        For Each r As DataRow In dt.Rows
            f.Elemento("Competicion", "ID", Txt(r, "idCompe"), "DEP", Num(r, "idDeporte"), "DIV", Txt(r, "Division"), "Des", Txt(r, "nbCompe"),
                       "RE", Num(r, "opcResultados"), "TEQ", Txt(r, "idTipoEquipo"), "TEM", Txt(r, "Temporada"))
        Next
        Return Publicar(f, sArchivo, Datos_Param.iCom, DEPORTE_GENERAL, sMensaje)
    End Function

    Function CCO_Generar(ByRef sMensaje As String) As Short
        Dim iLista As Integer = Param_Int("LISTA", 0)
        If iLista <= 0 Then
            sMensaje = "FALTA EL PARÁMETRO DE LISTA (LISTA) PARA CCO"
            Return Codigo_Resultado.Error_Datos_Incompletos
        End If
        Dim dt As DataTable = Consulta("SELECT COM.* FROM Listas_Items LIS JOIN Competiciones COM ON COM.idCompe = LIS.idItem" &
                                       " WHERE LIS.idLista = ? ORDER BY COM.nbCompe", iLista)
        If dt.Rows.Count = 0 Then
            sMensaje = "LA LISTA " & iLista & " NO TIENE COMPETICIONES"
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "CCO_" & Format(Datos_Param.iCom, "00000") & "_" & Format(iLista, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, Datos_Param.iCom, Param_Txt("DES"), DEPORTE_GENERAL, sArchivo)
        f.Abrir("Competiciones", "LISTA", iLista, "NB", Param_Txt("DES"))
        For Each r As DataRow In dt.Rows
            f.Elemento("COM", "ID", Txt(r, "idCompe"), "DES", Txt(r, "nbCompe"), "DEP", Txt(r, "idDeporte"), "TEM", Txt(r, "Temporada"),
                       "DIV", Txt(r, "Division"), "EST", Txt(r, "idEstado"))
        Next
        Return Publicar(f, sArchivo, Datos_Param.iCom, DEPORTE_GENERAL, sMensaje)
    End Function

    ''' <summary>The nodes 011 lists for TPA: Paises/PAIS, Teles/TELE, CatAgencia/CAT, TimeZones/TZ.</summary>
    Function TPA_Generar(ByRef sMensaje As String) As Short
        Dim dtPai As DataTable = Consulta("SELECT * FROM Paises")
        Dim dtTv As DataTable = Consulta("SELECT * FROM Televisiones WHERE idClase = 1 ORDER BY idTV")
        Dim dtCat As DataTable = Consulta("SELECT idCategoriaAgenda, GROUP_CONCAT(idCompe ORDER BY idCompe) AS Compes FROM Competiciones" &
                                          " WHERE IFNULL(idEstado, 0) = 0 AND idCategoriaAgenda > 0 GROUP BY idCategoriaAgenda ORDER BY idCategoriaAgenda")
        Dim dtTz As DataTable = Consulta("SELECT * FROM TimeZones ORDER BY idZona")
        If dtPai.Rows.Count + dtTv.Rows.Count + dtCat.Rows.Count + dtTz.Rows.Count = 0 Then
            sMensaje = "NO HAY DATOS PARA EL FICHERO DE PARÁMETROS TPA"
            Return Codigo_Resultado.Rs_Sin_Datos
        End If

        Dim sArchivo As String = "TPA_" & Format(Datos_Param.iCom, "00000") & ".Xml"
        Dim f As New Fichero_Xml("MIRARIX")
        Escribir_DG(f, Datos_Param.iCom, "Tablas de parámetros", DEPORTE_GENERAL, sArchivo)
        f.Abrir("Paises")
        For Each r As DataRow In dtPai.Select("", "Pais")
            f.Elemento("PAIS", "ID", Txt(r, "Pais"), "NB", Txt(r, "nbPais"), "INT", Txt(r, "PaisINT"), "ISO", Txt(r, "AlfaISO3"))
        Next
        f.Cerrar()
        f.Abrir("Teles")
        For Each r As DataRow In dtTv.Rows
            ' As TTV: a themed group (idTipo 2) lists its channels, idsTelevisiones without the commas around it.
            Dim sCanales As String = If(Num(r, "idTipo") = 2, Txt(r, "idsTelevisiones").Trim(","c), "")
            f.Elemento("TELE", "ID", Txt(r, "idTV"), "NB", Txt(r, "nbTV"), "NC", Txt(r, "abrTV"), "CTVS", sCanales)
        Next
        f.Cerrar()
        f.Abrir("CatAgencia")
        For Each r As DataRow In dtCat.Rows
            f.Elemento("CAT", "ID", Txt(r, "idCategoriaAgenda"), "COMS", Txt(r, "Compes"))
        Next
        f.Cerrar()
        f.Abrir("TimeZones")
        For Each r As DataRow In dtTz.Rows
            f.Elemento("TZ", "ID", Txt(r, "idZona"), "UTCV", Txt(r, "UTCVerano"), "UTCI", Txt(r, "UTCInvierno"), "MV", Txt(r, "MesVerano"),
                       "DV", Txt(r, "DomingoVerano"), "MI", Txt(r, "MesInvierno"), "DI", Txt(r, "DomingoInvierno"))
        Next
        Return Publicar(f, sArchivo, Datos_Param.iCom, DEPORTE_GENERAL, sMensaje)
    End Function

End Module
