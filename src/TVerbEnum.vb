''' <summary>
''' Maps each verb ending kind to its suffix text and converts between the enum's member names and
''' its values. The lookup helpers all work from the member names, so adding a member to
''' EndingTypeEnum changes every name list and count without other edits.
''' </summary>
Public Module TVerbEnum
    Enum EndingTypeEnum
        BASE_FORM = 0
        PRESENT_SIMPLE_3 = 1
        PAST_SIMPLE = 2
        PAST_PARTICIPLE = 3
        PRESENT_PARTICIPLE = 4
    End Enum

    ''' <summary>
    ''' Both past forms share "ed". BASE_FORM, and any value outside the five members, falls to Case
    ''' Else and gives the empty string.
    ''' </summary>
    Public Function endingEnumToString(e As EndingTypeEnum) As String
        Select Case e
            Case EndingTypeEnum.PAST_PARTICIPLE
                Return "ed"
            Case EndingTypeEnum.PRESENT_PARTICIPLE
                Return "ing"
            Case EndingTypeEnum.PAST_SIMPLE
                Return "ed"
            Case EndingTypeEnum.PRESENT_SIMPLE_3
                Return "s"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Parse matches names with case; any failure, including Nothing or an unknown name, is logged
    ''' and yields BASE_FORM instead of an exception.
    ''' </summary>
    Public Function nameToEndingEnum(enumKeyName As String) As EndingTypeEnum
        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        Dim value As EndingTypeEnum
        Try
            value = CType([Enum].Parse(GetType(EndingTypeEnum), enumKeyName), EndingTypeEnum)
        Catch ex As Exception
            DebugDump(strMETHODNAME, "Unable to find enum " & enumKeyName)
            value = EndingTypeEnum.BASE_FORM
        End Try
        Return value
    End Function
    ''' <summary>
    ''' Matching ignores case, so "past_simple" returns True.
    ''' </summary>
    Public Function isNameInEndingEnum(enumKeyName As String) As Boolean
        Dim value As EndingTypeEnum
        Try
            Return [Enum].TryParse(Of EndingTypeEnum)(enumKeyName, True, value)
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function getEndingEnumNames() As List(Of String)
        Return [Enum].GetNames(GetType(EndingTypeEnum)).ToList
    End Function
    ''' <summary>
    ''' With the five members declared this returns 5.
    ''' </summary>
    Public Function endingEnumLength() As Integer
        Return [Enum].GetNames(GetType(EndingTypeEnum)).Length
    End Function
End Module
