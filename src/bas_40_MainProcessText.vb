Option Strict On
Option Explicit On

Imports System.Reflection
Imports QuickLatin.bas_99_Globals
Imports QuickLatin.bas_99_Settings
Imports QuickLatin.bas_99_Logfile
Imports System.Collections.Generic

' Purpose: Process a block of text, and receive the results.
'    Various programs:  macronize (includes dictionary form), tokenize
'                       find unknowns, create a CRUD (translation on screen)
'                       Also text in a smallbox - only one word.
' Also: Create a CRUD on screen.
Public Class bas_40_MainProcessText

  Private Shared ReadOnly logger As log4net.ILog = log4net.LogManager.GetLogger("bas_40_MainProcessText")
  Private bas_70_ProcessLatinWordService As bas_70_ProcessLatinWord

  Public Sub New(bas_70_srv As bas_70_ProcessLatinWord)
    bas_70_ProcessLatinWordService = bas_70_srv
  End Sub

  ''' <summary>
  ''' Process the latin word array; add parse information to every word.
  ''' </summary>
  ''' <returns></returns>
  Public Function processText() As Dictionary(Of String, Integer)
    Dim mySub As String = MethodBase.GetCurrentMethod().Name
    On Error GoTo oops

    ' LatinWordArray must already be filled. A Nothing array fails inside the lookup and is
    ' re-raised from here.
    Dim myMap As Dictionary(Of String, Integer) = lookupAllWordsInLatinBox(LatinWordArray, My.Settings.UnknownsOnly, My.Settings.TwoWords)

    ' Abbreviations are handled only after every word has been looked up.
    Call bas_42_Abbrevs.ProcessSomeAbbrevs()

    frmMain.QLSetStatusBar("Done")
    Return myMap

oops:
    SavedErrno = Err.Number
    SavedErrdesc = Err.Description
    LogMessage(mySub & ":" & SavedErrno & "-" & SavedErrdesc)
    Err.Raise(SavedErrno, mySub, SavedErrdesc)
  End Function

  ' Purpose: to take a block of latin text, and split into an array of words.
  ' Input: The latin text.
  ' Process: SplitLatinIntoWords splits it out.
  ' Output: The array.
  Public Function identifyAllWordsInLatinBox(LatinBoxTxt As String) As LatinWordType()
    On Error GoTo oops
    Dim mySub As String = MethodBase.GetCurrentMethod().Name

    Dim LatinWordArray() As LatinWordType

    LatinWordArray = bas_41_StoreLatinInArray.SplitLatinIntoWords(LatinBoxTxt)

    If LatinWordArray.Length = 0 Then
      logger.Debug(mySub & "Unable to split Latin into words")
      Return LatinWordArray
    End If

    Return LatinWordArray

oops:
    SavedErrno = Err.Number
    SavedErrdesc = Err.Description
    LogMessage(mySub & ":" & SavedErrno & "-" & SavedErrdesc)
    Err.Raise(SavedErrno, mySub, SavedErrdesc)
  End Function

  ' Purpose: to take an array of latin words, each word parsed and returned and stored.
  ' Input: The array of latin words - string type, not defined words.
  ' Process: a loop
  ' Output: The array of latin words with the parse and returned array stored for the word.
  Public Function lookupAllWordsInLatinBox(ByRef LatinWordArray() As LatinWordType, unknownsOnly As Boolean, twoWords As Boolean) As Dictionary(Of String, Integer)
    On Error GoTo oops

    Dim sTEXT As String  ' general text
    Dim mySub As String = MethodBase.GetCurrentMethod().Name

    ' Element 0 is never looked up, so the count excludes it.
    Dim WordCt As Integer = LatinWordArray.Length - 1
    frmMain.ToolStripProgressBar1.Value = 0
    frmMain.ToolStripProgressBar1.Maximum = WordCt
    frmMain.WordTotalToolStripLabel.Text = WordCt.ToString

    Dim unknowns As New Dictionary(Of String, Integer)

    ' This total includes element 0, so it is one more than WordCt.
    sTEXT = CStr(LatinWordArray.Length)

    For WordX As Integer = 1 To LatinWordArray.Length - 1
      If LatinWordArray(WordX).Type = LatinWordType.TOKEN_TYPE.WORD Then

        If unknownsOnly Then
          ' In unknowns-only mode the status changes every 1000 tokens; otherwise it changes for
          ' every word.
          If WordX Mod 1000 = 0 Then
            Dim statusText As String = "Looking up token " & WordX & " of " & sTEXT
            logger.Debug(mySub & ":===========================" & statusText & "' ==========================")
            frmMain.QLSetStatusBar(statusText)
          End If
        Else
          frmMain.QLSetStatusBar("Looking up " & LatinWordArray(WordX).LatinWord)
        End If
        If unknownsOnly = False Then
          logger.Debug(mySub & ":===========================Processing '" & LatinWordArray(WordX).LatinWord & "' ==========================")
        End If
        Dim wpa As PARSE_RECORD() = Nothing
        Dim wpaLen As Integer = 0

        Dim HaveUNIQUES As Boolean = False

        ' A word whose lookup sets threwError is neither counted as unknown nor given a parse
        ' array.
        bas_70_ProcessLatinWordService.parseWordLatinToEnglish(LatinWordArray(WordX).LatinWord, wpa, wpaLen, LatinWordArray(WordX).threwError, twoWords)
        If LatinWordArray(WordX).threwError = False Then

          ' No parse records means unknown. The dictionary key is the exact spelling, so case
          ' variants are counted separately.
          If wpa Is Nothing OrElse wpa.Length = 0 Then
            If Not unknowns.ContainsKey(LatinWordArray(WordX).LatinWord) Then
              unknowns.Add(LatinWordArray(WordX).LatinWord, 1)
            Else
              unknowns(LatinWordArray(WordX).LatinWord) += 1
            End If

          End If
          ' In unknowns-only mode WordParseArray is left untouched.
          If unknownsOnly = False Then
            LatinWordArray(WordX).WordParseArray = wpa
          End If

        End If
      End If

      ' PerformStep advances by the bar's Step once every 10 tokens.
      If WordX Mod 10 = 0 Then
        frmMain.ToolStripProgressBar1.PerformStep()
        frmMain.WordsToolStripLabel.Text = WordX.ToString
      End If

      ' Cancel is checked after each token, and the unknowns found so far are still returned.
      If GlobalCancelPressed Then Exit For
    Next WordX
    ' The label shows the total even after a cancel.
    frmMain.WordsToolStripLabel.Text = WordCt.ToString

    frmMain.ToolStripProgressBar1.Value = 0

    Return unknowns

oops:
    SavedErrno = Err.Number
    SavedErrdesc = Err.Description
    LogMessage(mySub & ":" & SavedErrno & "-" & SavedErrdesc)
    Err.Raise(SavedErrno, mySub, SavedErrdesc)
  End Function

End Class
