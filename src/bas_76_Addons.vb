Module bas_76_Addons

    ' Separate prefix from word
    Public Function Subtract_Prefix(
            ByVal Word As String,
            ByRef Prefix As String,
            ByRef Connect As String) As String

        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' *************************************************************************
        ' * Sometimes Pre is just an ending that happens to begin the word and  *
        ' * not really an accent stripped Prefix                                    *
        ' *************************************************************************

        Subtract_Prefix = Word

        ' Each early exit returns Word unchanged, which callers must read as no prefix removed.
        If Prefix = "" Then
            Exit Function
        End If

        ' The word must be strictly longer than the prefix so that something remains after it.
        If Word.Length <= Prefix.Length Then
            Exit Function
        End If
        ' ... e.g. pre4 begins word(andecedit) but is in fact a suffix for rare P_V19
        If Not Word.StartsWith(Prefix) Then
            Exit Function
        End If
        ' Only the first character of Connect is compared with the character after the prefix, and
        ' that character stays in the result. For example, Word "adfero", Prefix "ad" and Connect
        ' "f" give "fero".
        If (Not Connect = "") And (Not Mid(Connect, 1, 1) = Mid(Word, Prefix.Length + 1, 1)) Then
            Exit Function

        End If
        Return Mid(Word, Prefix.Length + 1)

        '===============
        Exit Function
        '===============

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call bas_99_Logfile.LogMessage(methodName & ":" & SavedErrno & "-" & SavedErrdesc)
        ' Re-raises after logging, so the caller's handler still sees the error.
        Err.Raise(SavedErrno, methodName, SavedErrdesc)

    End Function

    ' subtract suffix from word and see if result is a valid stem
    Public Function Subtract_Suffix(
            ByRef Word As String,
            ByRef Suffix As String,
            ByRef Connect As String) As String

        Dim Word_length As Integer
        Dim Suffix_length As Integer
        Dim Connect_length As Integer
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name

        ' This Module has the following code derived from the original code lines...
        '
        '  1440 - 1470      Subtract suffix from word and see if result...
        '  1480 - 1500      Invalid: connection and part of suffix
        '


        On Error GoTo ErrorHandler

        Word_length = Len(Word)
        Suffix_length = Len(Suffix)
        Connect_length = Len(Connect)      'NB Connect = "i" e.g. amico:amic+"i"+o_d1

        ' Returning Word unchanged means no suffix was removed. The word must be longer than the
        ' suffix.
        If Word_length <= Suffix_length Then
            Subtract_Suffix = Word
            Exit Function
        End If

        ' Is the ending (SC^S1_2) the same as the last Suffix_length characters?
        If Suffix = "" Or Not (Mid(Word, Word_length - Suffix_length + 1) = Suffix) Then
            Subtract_Suffix = Word
            Exit Function
        End If

        ' Case rare 1438 - I have added this condition because without it a check for substring must be done.
        ' The most common case will be that the Connect is empty
        If Not Connect = "" Then
            ' Is it "Connect" + SC^S1_2 that removed the suffix  e.g 'a' + 'm'.  Or 'i'
            If Not Mid(Word, Word_length - Suffix_length - Connect_length + 1, Connect_length) = Connect Then
                Subtract_Suffix = Word
                Exit Function
            End If
        End If

        ' Connect is removed together with the suffix. For example, Word "amicis", Suffix "s" and
        ' Connect "i" give length 6, the check reads Mid(Word, 5, 1) = "i", and the result is
        ' Mid(Word, 1, 4) = "amic".
        Subtract_Suffix = Mid(Word, 1, Word_length - Suffix_length - Connect_length)

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call bas_99_Logfile.LogMessage(methodName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, methodName, SavedErrdesc)


    End Function

    ' Subtract Tackon from word and see if result is valid stem
    Public Function Subtract_Tackon(ByRef Word As String,
        ByRef TackonNormal As String) As String
        '
        Dim Word_length As Integer
        Dim Tackon_length As Integer
        Dim Temp_str As String
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name

        ' This procedure contains the following code from the original code ...
        '
        '  1620 - 1630      Subtract tackon from word and see if result
        '                   is valid stem

        On Error GoTo ErrorHandler

        Word_length = Len(Word)
        Tackon_length = Len(TackonNormal)
        Temp_str = ""

        ' The word must be strictly longer than the tackon, so a match always leaves at least one
        ' character.
        If Word_length <= Tackon_length Then
            Temp_str = Word
        Else
            'Note that for AENEAS it will not find the -que tackon because the input will be "aeneas"
            If TackonNormal = "" Or Not Mid(Word, Word_length - Tackon_length + 1) = TackonNormal Then
                Temp_str = Word

            Else
                ' For example, Word "virumque" and TackonNormal "que" give 8 - 3 = 5 characters:
                ' "virum".
                Temp_str = Mid(Word, 1, Word_length - Tackon_length)

            End If
        End If

        Subtract_Tackon = Temp_str

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call bas_99_Logfile.LogMessage(methodName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, methodName, SavedErrdesc)

    End Function


End Module
