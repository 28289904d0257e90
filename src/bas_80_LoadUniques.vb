' Loads the uniques list from the uniques.dit.json file into bas_99_Arrays.UNIQUES_LIST and fills
' in each entry's derived fields: index key, base meaning word, display meaning, normalised word
' and qualifier string. The entries are then indexed in UNIQUES_MAP by normalised word.
' LoadUniques must fill Unique_Word_Norm before buildUniquesMap runs, because that field is the
' map key. Any error is logged and raised again to the caller.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports QuickLatin.bas71_EnglishWordForms
Imports QuickLatin.SpringContextPublicModule

Public Class bas_80_LoadUniques

  Dim displayMeaningService As bas71_EnglishWordFormsService = New bas71_EnglishWordFormsService

  Public Sub LoadUniques()

    Dim mySub As String = MethodBase.GetCurrentMethod().Name

    On Error GoTo oops

    Dim jsonText As String = readUniquesJsonFileIntoString()

    bas_99_Arrays.UNIQUES_LIST = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of UNIQUES_ENTRY))(jsonText)

    ' Add a unique key to each entry for later lookup (e.g. show all results)
    For k As Integer = 0 To UNIQUES_LIST.Count - 1
      ' MNPC is the entry's position in the list, so entries 0, 1, 2 get keys 0, 1, 2. This key
      ' stays unique even when several entries share a spelling.
      UNIQUES_LIST(k).MNPC = k
    Next

    For Each u_rec As UNIQUES_ENTRY In bas_99_Arrays.UNIQUES_LIST
      Dim d_rec As DICTIONARY_ENTRY = New DICTIONARY_ENTRY
      d_rec.Mean = u_rec.MEAN
      ' The base meaning is read back from d_rec.MeanBase after this call. d_rec exists only to
      ' carry these values.
      bas_99_String.GetFirstMeaningFromString(d_rec.Mean, d_rec.MeanBase, d_rec.MeanBaseCode)

      u_rec.Prefix_Meaning = ""
      u_rec.MeaningWord = d_rec.MeanBase
      u_rec.Suffix_Meaning = ""

      ' If the first meaning comes back blank, build_mean_display throws. That error stops the
      ' whole load through oops.
      u_rec.Display_Meaning = build_mean_display(u_rec)

      u_rec.Unique_Word_Norm = bas_99_String.normaliseWord(u_rec.UNIQUE_WORD)

      ' Keeps the qualifier text after its first Len(PART) characters, trimmed and upper-cased, in
      ' StringRecord.
      Dim sx As String = u_rec.IR.Qual.ToString
      Dim pp As Integer = Len(u_rec.IR.Qual.PART)
      sx = Trim(Mid(sx, pp + 1))
      u_rec.IR.Qual.StringRecord = UCase(sx)

    Next

    bas_99_Arrays.UNIQUES_MAP = buildUniquesMap(bas_99_Arrays.UNIQUES_LIST)
    Exit Sub

oops:
    bas_99_Globals.SavedErrno = Err.Number
    bas_99_Globals.SavedErrdesc = Err.Description
    bas_99_Logfile.LogMessage(mySub & ":" & SavedErrno & "-" & SavedErrdesc)
    Err.Raise(SavedErrno, mySub, SavedErrdesc)
  End Sub

  Public Function build_mean_display(ByRef U_REC As UNIQUES_ENTRY) As String
    Dim sSUBNAME As String = MethodBase.GetCurrentMethod().Name

    On Error GoTo oops

    If U_REC.MeaningWord Is Nothing OrElse U_REC.MeaningWord = "" OrElse U_REC.MeaningWord.Trim() = "" Then
      Throw New SystemException("Probable programming error - calculate_mean_display has a base meaningword which is blank.")
    End If

    Dim zzz As String = Trim(U_REC.Prefix_Meaning & " " & U_REC.MeaningWord & " " & U_REC.Suffix_Meaning)

    Dim pr As New PARSE_RECORD
    pr.IR = New INFLECTION_RECORD(U_REC.IR)
    pr.D_K = "UNIQUES"
    pr.MEAN_BASE = zzz

    ' Phrases starting "let ", "it is" or "do you" skip the display service and are returned
    ' whole, with no 50-character limit.
    If (zzz.ToLower.StartsWith("let ") Or zzz.ToLower.StartsWith("it is") Or zzz.ToLower.StartsWith("do you")) Then
      pr.MEAN_DISPLAY = zzz
      Return zzz
    End If

    pr.MEAN_DISPLAY = displayMeaningService.getDisplayMeaning(zzz, pr, "", 0, 0, "")

    ' Every other display meaning is cut to at most 50 characters.
    Return Left(pr.MEAN_DISPLAY, 50)

oops:
    bas_99_Globals.SavedErrno = Err.Number
    bas_99_Globals.SavedErrdesc = Err.Description
    bas_99_Logfile.LogMessage(sSUBNAME & ":" & SavedErrno & "-" & SavedErrdesc)
    Err.Raise(SavedErrno, sSUBNAME, SavedErrdesc)
  End Function

  ' Read the Uniques file
  Public Function readUniquesJsonFileIntoString() As String
    Try
      Return My.Computer.FileSystem.ReadAllText(AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles()) & "\uniques.dit.json")
    Catch ex As Exception
      Throw New SystemException("Unable to read uniques file " & AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles()) & "\uniques.dit.json")
    End Try
  End Function

  Public Function buildUniquesMap(uniquesList As List(Of UNIQUES_ENTRY)) As Dictionary(Of String, List(Of UNIQUES_ENTRY))
    Dim map = New Dictionary(Of String, List(Of UNIQUES_ENTRY))

    ' A null or empty list gives an empty map rather than an error.
    If uniquesList Is Nothing OrElse uniquesList.Count = 0 Then
      Return map
    End If

    For Each entry As UNIQUES_ENTRY In uniquesList

      ' Entries with the same normalised word share one list, kept in their order in UNIQUES_LIST.
      If map.ContainsKey(entry.Unique_Word_Norm) Then
        map(entry.Unique_Word_Norm).Add(entry)
      Else
        Dim aaa As New List(Of UNIQUES_ENTRY)
        aaa.Add(entry)
        map.Add(entry.Unique_Word_Norm, aaa)
      End If

    Next

    Return map
  End Function

End Class
