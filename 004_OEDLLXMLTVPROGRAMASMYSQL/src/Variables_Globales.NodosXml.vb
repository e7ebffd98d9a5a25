' Keeps comma-separated lists of opening and closing XML tag prefixes for two documents, one for
' TV programming and one for a channel list.
Partial Module Variables_Globales
    '======================================================================================================
    Public Const sNodos_PTV_Ini As String = "<ProgramacionTV>,<DG,<Deportes,<DEP,<TVs,<TV,<TiposTransmision,<TIPO,<Programas,<Dia,<PGM"
    ''' <summary>
    ''' Both lists have eleven entries in the same order, so an index names the same element in each
    ''' list; only the root tag includes its closing bracket.
    ''' </summary>
    Public Const sNodos_PTV_Fin As String = "</ProgramacionTV>,</DG,</Deportes,</DEP,</TVs,</TV,</TiposTransmision,</TIPO,</Programas,</Dia,</PGM"
    '======================================================================================================
    Public Const sNodos_TTV_Ini As String = "<MIRARIX>,<DG,<Teles,<TELE"
    ''' <summary>
    ''' Mirrors sNodos_TTV_Ini entry by entry.
    ''' </summary>
    Public Const sNodos_TTV_Fin As String = "</MIRARIX>,</DG,</Teles,</TELE"
    '======================================================================================================
End Module
