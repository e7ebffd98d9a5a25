''' <summary>
''' Two data-only classes made of auto-implemented properties with no methods, so outside code sets
''' and reads every value, and nothing here computes or checks one field from another. The second
''' class declares a subset of the first's members. It leaves out the GF_/GC_ breakdowns, the
''' TA_/TR_ pairs, SEPARA4, SEPARA5, ULT5RES and nbCompe, and it moves ULT4 to follow PUN and GRUPO
''' to the end.
''' </summary>
Public Class lista_datos_F3

    Property GRUPO As String

    ''' <summary>
    ''' Every Short property holds -32768 to 32767, and each defaults to 0 until it is set.
    ''' </summary>
    Property PTO As Short

    Property EQU As String

    Property PUN As Short
    Property PJ As Short
    Property PG As Short
    Property PE As Short
    Property PP As Short
    Property GF As Short
    Property GC As Short
    ''' <summary>
    ''' DIF is set independently of GF and GC, so nothing keeps it equal to their difference.
    ''' </summary>
    Property DIF As Short

    Property PUNC As Short
    Property PJC As Short
    Property PGC As Short
    Property PEC As Short
    Property PPC As Short
    Property GFC As Short
    Property GCC As Short

    Property PUNF As Short
    Property PJF As Short
    Property PGF As Short
    Property PEF As Short
    Property PPF As Short
    Property GFF As Short
    Property GCF As Short

    Property GF_TOT As Short
    Property GF_1P As Short
    Property GF_2P As Short
    Property GF_CAB As Short
    Property GF_FAL As Short
    Property GF_EST As Short
    Property GC_TOT As Short
    Property GC_1P As Short
    Property GC_2P As Short
    Property GC_CAB As Short
    Property GC_FAL As Short
    Property GC_EST As Short

    ''' <summary>
    ''' The SEPARA strings sit between numeric groups and stay Nothing unless a caller assigns them.
    ''' </summary>
    Property SEPARA1 As String

    Property PF_LAN As Short
    Property PF_MAR As Short

    Property SEPARA2 As String

    Property PC_LAN As Short
    Property PC_MAR As Short

    Property SEPARA3 As String

    Property TA_EQU As Short
    Property TA_RIV As Short

    Property SEPARA4 As String

    Property TR_EQU As Short
    Property TR_RIV As Short

    Property SEPARA5 As String

    Property PJ_F24 As Short

    ''' <summary>
    ''' idEqu is the only Integer member, so it allows values beyond the Short range used by the
    ''' other numeric members.
    ''' </summary>
    Property idEqu As Integer
    Property iJor As Short
    Property iFas As Short
    Property ULT4 As Short
    Property ULT5RES As String
    Property nbCompe As String

End Class

Public Class lista_datos_F3_WelrodorLio

    Property PTO As Short

    Property EQU As String

    Property PUN As Short
    Property ULT4 As Short
    Property PJ As Short
    Property PG As Short
    Property PE As Short
    Property PP As Short
    Property GF As Short
    Property GC As Short
    Property DIF As Short

    Property PUNC As Short
    Property PJC As Short
    Property PGC As Short
    Property PEC As Short
    Property PPC As Short
    Property GFC As Short
    Property GCC As Short

    Property PUNF As Short
    Property PJF As Short
    Property PGF As Short
    Property PEF As Short
    Property PPF As Short
    Property GFF As Short
    Property GCF As Short

    Property SEPARA1 As String

    Property PF_LAN As Short
    Property PF_MAR As Short

    Property SEPARA2 As String

    Property PC_LAN As Short
    Property PC_MAR As Short

    Property SEPARA3 As String

    Property PJ_F24 As Short

    Property idEqu As Integer
    Property iJor As Short
    Property iFas As Short

    ''' <summary>
    ''' GRUPO is declared last here, unlike in lista_datos_F3, so code that relies on declaration
    ''' order sees it at a different position.
    ''' </summary>
    Property GRUPO As String

End Class
