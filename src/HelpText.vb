Public Module IntellisenseModule
    ''' <summary>
    ''' The keys of the pop-up grammar help. Each name is also the name of its help page,
    ''' DIT\help\NAME.htm. BAD_LINK, the zero value, means "no help page".
    ''' </summary>
    Public Enum HelpKeyEnum
        BAD_LINK = 0
        ABL_ABS_PERF
        ABL_ABS_PRES
        CONDITIONAL_CLAUSE
        DEP_VPAR_PAST
        DIGNUS_SUM_QUI
        FEARING
        GERUNDIVE
        GERUNDIVE_GENITIVE
        GERUNDIVE_OF_PURPOSE
        HUIUSMODI
        IMPERSONAL_PASSIVE
        IMPERSONAL_VERB
        IMPERSONAL_VERB_OF_FEELING
        IMPERSONAL_VERB_PLUS_ACC_INF
        IMPERSONAL_VERB_PLUS_DAT_INF
        INDIRECT_COMMAND
        INDIRECT_STATEMENT
        INTEREST_REFERT
        IUBEO
        LICET
        MET_TACKON
        NE_plus_SUBJ
        NOUN_GENITIVE
        PERVENIO_IDIOMS
        PURPOSE_CLAUSE
        QUAM_QUI
        QUANTUM_PARTITIVE_GEN
        QUOD_PLUS_SUBJ
        QUO_EO
        REL_CLAUSE
        RESULT_CLAUSE
        SE
        UT_CLAUSES
        UT_means_like
        VOLO_PLUS_SUBJ
        VPAR_PERF_PASS
    End Enum

    ''' <summary>The help page text of each key, filled by bas_80_LoadHelp.loadHelp.</summary>
    Public IntellisenseMap As New Dictionary(Of HelpKeyEnum, String)

    ''' <summary>
    ''' The match is case-sensitive. An unknown name is logged and falls back to BAD_LINK.
    ''' </summary>
    Public Function nameToEnum(enumKeyName As String) As HelpKeyEnum
        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim value As HelpKeyEnum
        Try
            value = CType([Enum].Parse(GetType(HelpKeyEnum), enumKeyName), HelpKeyEnum)
        Catch ex As Exception
            DebugDump(strMETHODNAME, "Unable to find enum " & enumKeyName)
            value = HelpKeyEnum.BAD_LINK
        End Try
        Return value
    End Function

    ''' <summary>
    ''' The match is case-sensitive, like nameToEnum, so a file name whose case differs is skipped.
    ''' </summary>
    Public Function isNameInEnum(enumKeyName As String) As Boolean
        Return [Enum].GetNames(GetType(HelpKeyEnum)).Contains(enumKeyName)
    End Function
End Module
