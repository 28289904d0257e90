' Chooses a help key for a grammar row; only genitive nouns get one.
Imports IntellisenseModule

Namespace bas_40_ShowGrammar
Public Class ParseNoteService

    Public Function addHelpKey(ByVal grammarRow As GrammarData) As HelpKeyEnum
		With grammarRow.PR.IR.Qual
			If .PART = "N" AndAlso .NOUN.CS = "GEN" Then
				Return HelpKeyEnum.NOUN_GENITIVE
			End If
		End With

		' Nothing becomes the enum's zero value here.
		Return Nothing
	End Function

End Class
End Namespace
