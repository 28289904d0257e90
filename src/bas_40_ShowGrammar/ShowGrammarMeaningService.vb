Namespace bas_40_ShowGrammar
Public Class ShowGrammarMeaningService

	''' <summary>
	''' Must run for each record before splitList, which groups records by this meaning and
	''' dictionary form.
	''' </summary>
	Public Sub addShowGrammarDictFormAndMeaning(ByRef PR As PARSE_RECORD)
		PR.ShowGrammar_Meaning = generateMeaning(PR.D_K, PR.MNPC, PR.Mean, PR.IR.Qual.PART, PR.Stem, PR.IR, PR.LatinWord)
		PR.ShowGrammar_DictionaryForm = generateDictForm(PR.D_K, PR.MNPC, PR.IR.Qual.PART, PR.Stem, PR.IR)
	End Sub

	Protected Function generateMeaning(ByVal D_K As String,
								   ByVal MNPC As Integer,
								   ByRef PR_Meaning As String,
								   ByVal PART As String,
								   ByRef Stem As String,
								   ByRef IR As INFLECTION_RECORD,
								   ByVal LatinWord As String) As String
		' ====================================================================
		' Get MEANING - IT IS PLANNED to make this the display FOR EACH STEM,
		'               For a word like CORPUS with main DE name :
		'               a BODY, a CORPSE
		'            you can differentiate parts of speech with this like
		'            CORPUS [a BODY] and CORPORIS [CORPSE-GENITIVE]
		'            but in this version, only a single type of string, for
		'            proper  output is allowed to make the program run on old
		'            systems, so in this case, we just print A BODY or A CORPSE
		' ====================================================================

		If D_K = "ADDONS" Then
			' For ADDONS and UNIQUES, MNPC indexes these lists. For XXX, YYY and GEN it is looked
			' up with GetDE.
			Return Trim(ADDONS_ARRAY(MNPC).Mean)

		ElseIf D_K = "UNIQUES" Then
			Return Trim(UNIQUES_LIST(MNPC).MEAN)

		ElseIf D_K = "DUMMY" Then
			If PART = "N" Then
				Dim TEMPNOM As String = ""
				Dim TEMPGEN As String = ""
				GetNominativeForm(PART, Stem, IR.Ending, IR.Qual.NOUN, TEMPNOM, TEMPGEN)
				Return TEMPNOM
			Else
				Return LatinWord
			End If

		ElseIf D_K = "XXX" Then
			Return GetDE(MNPC).Mean

		ElseIf D_K = "YYY" Then
			Return GetDE(MNPC).Mean

		ElseIf D_K = "RRR" Then
			Return PR_Meaning

		ElseIf D_K = "GEN" Then
			Dim DE As DICTIONARY_ENTRY = GetDE(MNPC)

			' PR_Meaning is ByRef, so a meaning filled in here is also written back to the
			' caller's argument.
			If PR_Meaning = "" Then
				PR_Meaning = DE.Mean
				If DE.PartEntry.Part = "NUM" Then
					' For a numeral entry, the dictionary meaning is replaced by one built from
					' the kind and the numeral sort.
					PR_Meaning = getConstructedMeaning(DE.Kind, IR.Qual.NUM.SORT)
				End If
				Return PR_Meaning
			Else
				Return PR_Meaning
			End If
		End If
		' Any D_K not listed above gets this placeholder.
		Return "[No meaning found]"
	End Function

	Protected Function generateDictForm(ByVal D_K As String,
									 ByVal MNPC As Integer,
									 ByVal PART As String,
									 ByRef Stem As String,
									 ByRef IR As INFLECTION_RECORD) As String
		' ====================================================================
		' Show DICTIONARY FORM - the form to enter in dictionary for search
		' An ADDON has no form
		' A UNIQUE has a WORD as a form
		' ====================================================================
		Dim TEMPNOM As String
		Dim TEMPGEN As String

		If D_K = "ADDONS" Then
			Return "X"
		ElseIf D_K = "UNIQUES" Then
			Return UNIQUES_LIST(MNPC).UNIQUE_WORD & "; (Unique)"

		ElseIf D_K = "DUMMY" Then
			If PART = "N" Then

				TEMPNOM = ""
				TEMPGEN = ""
				GetNominativeForm(PART, Stem, IR.Ending, IR.Qual.NOUN, TEMPNOM, TEMPGEN)
				' Gives "nominative,genitive", or just the nominative when no genitive form comes
				' back.
				Return TEMPNOM & IIf(TEMPGEN <> "", ",", "") & TEMPGEN
			Else
				Return "[unknown]"
			End If

		ElseIf D_K = "XXX" Then
			Return GetDE(MNPC).Form

		ElseIf D_K = "YYY" Then
			Return GetDE(MNPC).Form

		ElseIf D_K = "RRR" Then
			' A RRR will display BLANK, it does not need a search key form.
			' It is dealt with BY FORM later when it is displayed from SHOWGRAMMAR
			Return ""

		ElseIf D_K = "GEN" Then
			Return GetDE(MNPC).Form

		End If
		' Any D_K not listed above gets this placeholder.
		Return "[No form found]"
	End Function

End Class
End Namespace
