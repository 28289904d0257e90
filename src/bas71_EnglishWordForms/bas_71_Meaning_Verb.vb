Option Explicit On
Imports QuickLatin.bas71_EnglishWordForms.bas_71_Meaning_Verb

Namespace bas71_EnglishWordForms
Public Class bas_71_Meaning_Verb

    Public Structure VerbMeaningType

        Dim BaseMeaning As String

        Dim Word_Person_Prefix As String   ' { "I", "you", "he", "she", "it", " "we", "you", "they" }
        Dim Word_Tense_Prefix As String   '    { "may",  "would", "will", "being", "have", "has had", "having"  }

        ''' <summary>
        ''' IF THE VERB IS AN IRREGULAR VERB WE PUT THE ENTIRE STEM HERE.
        ''' FOR EXAMPLE WE PUT "BE", "AM", "ARE", "IS", "WAS", "WERE" HERE
        ''' THIS WILL NOT BE ADDED TO WHAT IS IN THE "ENDING"
        ''' </summary>
        ''' <remarks></remarks>
        Dim StemIfIrregular As String   'HERE WE PUT THE STEM.

        ''' <summary>
        ''' This is kept as an enum and turned into text only when the phrase is assembled.
        ''' </summary>
        Dim Word_Suffix As TVerbEnum.EndingTypeEnum     'PARTICIPLE, BASE FORM, PRESENT_PARTICIPLE, PAST_PARTICIPLE

        ''' <summary>
        '''  REAL WORDS, NOT PART OF VERB FORM
        '''  EXAMPLE:
        ''' "TO BE"="FEEL TO BE"
        ''' "HE MAY BE"="HE MAY FEEL TO BE"
        ''' "TO BE SEEN"="FEEL TO BE SEEN"
        ''' "HE HAD BEEN"="HE HAD FEEL TO BE"
        ''' </summary>
        ''' <remarks></remarks>
        Dim TrailingParticiple As String

    End Structure 'verbMeaningType

    ''' <summary>
    ''' This builds the parts, then joins them into one phrase with outer spaces trimmed.
    ''' </summary>
    Public Function verbDdisplayMeaning(TVM As TENSE_VOICE_MOOD_RECORD, sNumber As String, Person As String, p_KIND As String, p_MeanBase As String, isPeriphrastic As Boolean) As String

        Dim VerbMeaning As VerbMeaningType = buildVerbMeaning(TVM, sNumber, Person, p_KIND, p_MeanBase, isPeriphrastic)

        Return assembleVerbMeaningToString(VerbMeaning, p_MeanBase, Person).Trim

    End Function


    Public Function buildVerbMeaning(TVM As TENSE_VOICE_MOOD_RECORD,
                                     sNumber As String,
                                     Person As String,
                                             p_KIND As String,
                                             p_MeanBase As String,
                                     isPeriphrastic As Boolean) As VerbMeaningType
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        Dim VerbMeaning As New VerbMeaningType
        Dim SKIND As String
        Dim smoodsCode As String
        Dim stenseCode As String
        Dim svoice As String
        Dim tVerbRecord As T_Verb_Record

        SKIND = ""
        smoodsCode = TVM.Mood
        svoice = TVM.Voice
        stenseCode = TVM.Tense
        SKIND = p_KIND

        'Initialize the distinct meaning bits and pieces.
        VerbMeaning.BaseMeaning = p_MeanBase

        ' Deponent and semi-deponent forms are looked up with voice forced to ACTIVE, so a
        ' passive-shaped form gets an active English meaning. PERFDEF instead moves each perfect
        ' tense to its present-system partner (PERF→PRES, FUTP→FUT, PLUP→IMPF) and leaves other
        ' tenses unchanged.
        Select Case SKIND    'p-kind is the TYPE
            Case "DEP", "SEMIDEP"
                'this one forces us to find the active form even though the spec'd form is deponent
                ' EXAMPLE: 13 ABDICO ABDICAVI ABDICARE 1
                'MEANINGS: (= ABDICAT=+) STEPPED DOWN; (= ABDICATURU=+) ABOUT TO STEP DOWN; (= ABDICARI=+) TO STEP DOWN; (= ABDICANS=+) STEPPING DOWN; 
                svoice = "ACTIVE"
            Case "PERFDEF"
                Select Case stenseCode
                    Case "PERF"
                        stenseCode = "PRES"
                    Case "FUTP"
                        stenseCode = "FUT"
                    Case "PLUP"
                        stenseCode = "IMPF"
                End Select
        End Select


        tVerbRecord = bas_71_utils.findTVerbRecord(smoodsCode, svoice, stenseCode, sNumber, Person, isPeriphrastic)

        ' On a miss only BaseMeaning is set, still with any leading "to ". The prefixes and
        ' StemIfIrregular stay Nothing, and Word_Suffix keeps its default enum value.
        If tVerbRecord Is Nothing Then
            DebugDump(ThisMethod, " Verb not found for VerbMeaning.stem '" & VerbMeaning.BaseMeaning & "' using key:'" & smoodsCode & "'-'" & svoice & "'-'" & stenseCode & "'-'" & sNumber & "'-'" & Person & "'-'" & SKIND & "'")
            Return VerbMeaning
        End If


        VerbMeaning.Word_Person_Prefix = tVerbRecord.Word_Person_Prefix   ' { "I", "you", "he", "she", "it", " "we", "you", "they" }
        VerbMeaning.Word_Tense_Prefix = tVerbRecord.Word_Tense_Prefix   '    { "may",  "would", "will", "being", "have", "has had", "having"  }
        VerbMeaning.StemIfIrregular = tVerbRecord.VerbStemIfIrregular
        VerbMeaning.Word_Suffix = tVerbRecord.Word_Suffix

        'the REL_STEM is an infinitive, TO XX
        'remove TO if it found in the REL_STEM
        If Mid(VerbMeaning.BaseMeaning, 1, 3) = "to " Then VerbMeaning.BaseMeaning = Mid(VerbMeaning.BaseMeaning, 4)

        VerbMeaning.TrailingParticiple = ""
        'it gets a lot different when it's 'TO BE' compared to 'TO DO SOMETHING'

        If Mid(VerbMeaning.BaseMeaning, 1, 3) = "be " Then
            ' This must run after the leading "to " is cut, so "to be seen" becomes stem "be" with
            ' trailing "seen". Switching SKIND to TO_BE overrides whatever kind was passed in,
            ' including TO_BEING.
            VerbMeaning.TrailingParticiple = Mid(VerbMeaning.BaseMeaning, 4)
            VerbMeaning.BaseMeaning = "be"
            SKIND = "TO_BE"
        End If

        Select Case SKIND


            Case "TO_BE"

                If smoodsCode = "IND" Then
                    If Trim(svoice) = "ACTIVE" Then

                        'There are no special verb forms for the passive forms of be for the to be situations like BE,BEEN

                        If stenseCode = "PRES" Then
                            If sNumber = "S" Then
                                Select Case Person
                                    Case "1"
                                        VerbMeaning.StemIfIrregular = "am"
                                    Case "2"
                                        VerbMeaning.StemIfIrregular = "are"
                                    Case "3"
                                        VerbMeaning.StemIfIrregular = "is"
                                        ' Only the third person singular has its suffix reset
                                        ' here. First, second and plural forms keep the record's
                                        ' suffix.
                                        VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                                End Select 'person
                            End If

                            If sNumber = "P" Then
                                VerbMeaning.StemIfIrregular = "are"
                            End If
                        End If

                        ' The record carries "was"/"were" as the tense prefix. It is moved into
                        ' the stem and the prefix is cleared, so the result reads "he was" rather
                        ' than "he was be".
                        If stenseCode = "IMPF" Then    'the word form stores "was" as the tense prefix; for display the stem_if_irregular field is used instead.
                            VerbMeaning.StemIfIrregular = VerbMeaning.Word_Tense_Prefix  'was,were

                            'there is no special form of were for the imperfect so we need to 'null' out the tense prefix and use the stem_if_irregular 'were'
                            VerbMeaning.Word_Tense_Prefix = ""


                            'Now, prevent the general ending from being applied to the whole form since
                            'the distinct forms have already been handled above.
                            VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                        End If

                    End If

                End If

                ' This runs for every mood and voice of "be", so a perfect such as "have" + past
                ' participle gives "have been".
                If VerbMeaning.BaseMeaning = "be" And VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.PAST_PARTICIPLE Then
                    VerbMeaning.BaseMeaning = "been"
                    VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                End If


            Case "TO_BEING"

                If smoodsCode = "IND" Then

                    If stenseCode = "PRES" Then
                        If sNumber = "S" Then
                            Select Case Person
                                Case "1"
                                    VerbMeaning.StemIfIrregular = "am able"
                                Case "2"
                                    VerbMeaning.StemIfIrregular = "are able"
                                Case "3"
                                    VerbMeaning.StemIfIrregular = "is able"
                                    VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                            End Select 'person
                        End If

                        If sNumber = "P" Then
                            VerbMeaning.StemIfIrregular = "are able"
                        End If

                    End If

                    ' The record's "was"/"were" prefix is kept here, so the result reads "he was
                    ' able".
                    If stenseCode = "IMPF" Then
                        VerbMeaning.StemIfIrregular = "able"  'was,were
                        VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                    End If

                End If 'indicative
                'the perfect tense set gets "been ABLE"

                If stenseCode = "PERF" Or stenseCode = "FUTP" Or stenseCode = "PLUP" Then
                    ' Every mood gets "been able" in the perfect set, e.g. "has" + "been able".
                    VerbMeaning.StemIfIrregular = "been able"
                    VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM
                End If

                ' Any past participle left for "to be able" is shown in base form.
                If VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.PAST_PARTICIPLE Then
                    VerbMeaning.Word_Suffix = TVerbEnum.EndingTypeEnum.BASE_FORM

                End If


            ' Any other kind keeps the record's parts unchanged.
            Case Else

        End Select

        ' Returning here keeps the normal path from falling into the error handler.
        Return VerbMeaning

' Logs the error, then raises it again with the same number and description, with this method's
' name as the source.
ErrorHandler:
        bas_99_Globals.SavedErrno = Err.Number
        bas_99_Globals.SavedErrdesc = Err.Description
        bas_99_Logfile.LogMessage(ThisMethod & ":Error " & bas_99_Globals.SavedErrno & " " & bas_99_Globals.SavedErrdesc)
        Err.Raise(bas_99_Globals.SavedErrno, ThisMethod, bas_99_Globals.SavedErrdesc)

    End Function


    ''' <summary>
    ''' There are verbs that are only produced in the 3rd person, such as 'it is raining'.
    ''' BUT some tense forms of the respective verbs are periphrastic.  This means that the
    ''' prefix should actually be 'it has been raining'.
    ''' This code handles cases like that and provides the correct tense prefix.
    ''' </summary>
    Private Function adjustTensePrefixForImpersonalVerbs(ByRef VerbMeaning As VerbMeaningType) As String

        ' A missing or blank prefix means present, giving "it is raining".
        If VerbMeaning.Word_Tense_Prefix Is Nothing Then Return "is"
        If VerbMeaning.Word_Tense_Prefix.Trim = "" Then Return "is"
        'get the special cases out of the way
        If VerbMeaning.Word_Tense_Prefix.Trim = "has" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "have" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "had" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "may have" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "might have" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "will have" _
      Or VerbMeaning.Word_Tense_Prefix.Trim = "shall have" _
      Then Return VerbMeaning.Word_Tense_Prefix.Trim & " been"

        ' "will" becomes "will be", giving "it will be raining". The perfect prefixes above become
        ' e.g. "has been". Any other prefix is returned untrimmed.
        If VerbMeaning.Word_Tense_Prefix.Trim = "will" _
     Or VerbMeaning.Word_Tense_Prefix.Trim = "shall" _
     Then Return VerbMeaning.Word_Tense_Prefix.Trim & " be"

        Return VerbMeaning.Word_Tense_Prefix
    End Function

    ''' <summary>
    ''' ' p-meanbase.p-stem is the word that this verb is a part of
    ''' </summary>
    ''' <param name="VerbMeaning"></param>
    ''' <param name="p_MeanBase"></param>
    ''' <param name="PERSON"></param>
    ''' <remarks></remarks>
    Public Function assembleVerbMeaningToString(ByRef VerbMeaning As VerbMeaningType,
                                                p_MeanBase As String,
                                                PERSON As String) As String
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        Dim THIS_PERSON_PREFIX As String
        Dim THIS_TENSE_PREFIX As String
        Dim THE_STEM As String
        Dim THE_SUFFIX As String

        Dim RetVal As String

        ' p-meanbase.p-stem is the word that this verb is a part of

        THIS_PERSON_PREFIX = VerbMeaning.Word_Person_Prefix
        ' BaseMeaning must not be Nothing, because StartsWith is called on THE_STEM. The error
        ' would be logged and raised again.
        THE_STEM = VerbMeaning.BaseMeaning

        THIS_TENSE_PREFIX = VerbMeaning.Word_Tense_Prefix
        THE_SUFFIX = TVerbEnum.endingEnumToString(VerbMeaning.Word_Suffix)

        RetVal = ""

        'Filter out a verb like Its raining and return it's tense form

        If THE_STEM.StartsWith("it is ") And PERSON = "3" Then
            'before anything else, take care of those verb like 'it is raining'
            THIS_PERSON_PREFIX = "it"
            ' Six characters is the length of "it is ", so "it is raining" leaves "raining". The
            ' suffix is cleared because the impersonal prefix already carries the tense.
            THE_STEM = THE_STEM.Substring(6)


            THIS_TENSE_PREFIX = adjustTensePrefixForImpersonalVerbs(VerbMeaning)
            THE_SUFFIX = ""

        End If
        'end if special it is raining case


        RetVal = LTrim(THIS_PERSON_PREFIX & " ")


        ' LTrim of value & " " yields "" for an empty or Nothing prefix, so missing parts add no
        ' extra spaces.
        RetVal &= LTrim(THIS_TENSE_PREFIX & " ")


        ' This is called with the stem after any "it is " has been cut.
        bas_71_utils.lookupStemInAllEnglishVerbForms(THE_STEM, VerbMeaning.Word_Suffix, THE_SUFFIX)

        ' In VB a Nothing string compares equal to "", so a missing irregular stem also falls back
        ' to THE_STEM.
        If VerbMeaning.StemIfIrregular = "" Then
            RetVal &= THE_STEM
        Else
            RetVal &= VerbMeaning.StemIfIrregular
        End If


        ' A stem that still begins with "it " takes no ending in the third person.
        If Not (THE_STEM.StartsWith("it ") And PERSON = "3") Then
            RetVal &= LTrim(THE_SUFFIX & " ")
        End If


        ' A space is always added even when TrailingParticiple is empty. The final Trim removes
        ' it.
        RetVal = RetVal & " " & VerbMeaning.TrailingParticiple


        If RetVal = "" Then RetVal = p_MeanBase

        Return RetVal.Trim

ErrorHandler:
        bas_99_Globals.SavedErrno = Err.Number
        bas_99_Globals.SavedErrdesc = Err.Description
        bas_99_Logfile.LogMessage(ThisMethod & ":Error " & bas_99_Globals.SavedErrno & " " & bas_99_Globals.SavedErrdesc)
        Err.Raise(bas_99_Globals.SavedErrno, ThisMethod, bas_99_Globals.SavedErrdesc)

    End Function


    ''' <summary>
    '''  TESTING SUBROUTINE
    '''   CALL ONLY TO CHECK THE FORM MEANING FROM A RAPID DEV STANDPOINT
    ''' </summary>
    ''' <param name="v"></param>
    ''' <remarks></remarks>
    Private Sub dumpVerbMeaning(ByRef v As VerbMeaningType, Optional ByRef IndentTxt As String = "")
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        ' Word_Suffix is written as its integer value, not its name.
        DebugDump(ThisMethod, IndentTxt & "Stem='" & v.BaseMeaning & "' Word_Person_Prefix='" & v.Word_Person_Prefix & "' Word_Tense_Prefix='" & v.Word_Tense_Prefix & "' StemIfIrregular='" & v.StemIfIrregular & "' Word_Suffix='" & CInt(v.Word_Suffix) & "' TrailingParticiple='" & v.TrailingParticiple & "'")
        ' Exit Sub keeps the normal path out of the error handler.
        Exit Sub

ErrorHandler:
        bas_99_Globals.SavedErrno = Err.Number
        bas_99_Globals.SavedErrdesc = Err.Description
        bas_99_Logfile.LogMessage(ThisMethod & ":Error " & bas_99_Globals.SavedErrno & " " & bas_99_Globals.SavedErrdesc)
        Err.Raise(bas_99_Globals.SavedErrno, ThisMethod, bas_99_Globals.SavedErrdesc)

    End Sub

End Class
End Namespace
