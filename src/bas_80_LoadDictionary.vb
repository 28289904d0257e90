' Keeps the whole dictionary in DE_LIST. LoadDictionary reads dictline.gen.json, deserializes it
' and fills each entry's Form, while SaveDictionary serializes DE_LIST back to the same file
' through writeDictionaryJsonFileFromString. SaveDictionary reads DE_LIST, so LoadDictionary must
' run first. Errors in both Subs are logged and raised again.
Imports Newtonsoft.Json

Public Module bas_80_LoadDictionary

    Public DE_LIST As List(Of DICTIONARY_ENTRY)
    ''' <summary>
    ''' This single shared instance builds the Form of every entry.
    ''' </summary>
    Private bas80DictionaryForm As New bas_80_CreateDictionaryForm()

    ''' <summary>
    ''' Read the dictionary json file into memory for easier searching.
    ''' </summary>
    Public Sub LoadDictionary()

        Const THIS_PROC As String = "LoadDictionary"

        On Error GoTo L0

        Dim dictionaryJson As String = readDictionaryJsonFileIntoString()

        DE_LIST = JsonConvert.DeserializeObject(Of List(Of DICTIONARY_ENTRY))(dictionaryJson)

        ' now insert dictform
        Dim de As DICTIONARY_ENTRY
        ' Form is set after deserialization for each entry, so any Form value held in the JSON is
        ' overwritten.
        For Each de In DE_LIST
            de.Form = bas80DictionaryForm.CreateDictionaryForm(de)
        Next

        Exit Sub
L0:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Sub

    Public Function readDictionaryJsonFileIntoString() As String
        Try
            Return My.Computer.FileSystem.ReadAllText(AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\dictline.gen.json")
        Catch
            Throw New SystemException("Unable to read dictionary file " & AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\dictline.gen.json")
        End Try
    End Function

    Public Sub SaveDictionary()

        Const THIS_PROC As String = "SaveDictionary"

        On Error GoTo L0

        Dim json As New Text.StringBuilder
        ' Reserving about twenty million characters up front means the builder rarely has to grow
        ' while the whole dictionary is appended.
        json.EnsureCapacity(20000000)

        json.Append("[" & vbCrLf)

        ' Each entry is written as one compact JSON object on its own line and followed by a
        ' comma. A two-entry list gives "[", two object lines each ending in ",", and then "]".
        For my_i As Integer = 0 To DE_LIST.Count - 1
            json.Append(JsonConvert.SerializeObject(DE_LIST(my_i)))
            json.Append(",")
            json.Append(vbCrLf)
        Next

        json.Append("]" & vbCrLf)

        writeDictionaryJsonFileFromString(json.ToString)

        Exit Sub
L0:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Sub

    Public Sub writeDictionaryJsonFileFromString(json As String)
        Const THIS_PROC As String = "writeDictionaryJsonFileFromString"
        Dim dictFile As String
        dictFile = AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\dictline.gen.json"
        Try
            ' False makes the write overwrite any existing file rather than append to it.
            My.Computer.FileSystem.WriteAllText(dictFile, json, False)
        Catch
            Throw New SystemException("Unable to write dictionary file " & dictFile)
        End Try
        Try
            ' The copy step runs only when the home directory exists and the user answers Yes, and
            ' the copy overwrites any file already there. Its failures are logged and shown but
            ' not rethrown, so the file written above stays in place.
            If isThisRogersDevMachine() Then
                Dim message = "Do you want to copy this file from " & dictFile & " to dev home?"
                If MsgBox(message, vbYesNo) = vbYes Then
                    My.Computer.FileSystem.CopyFile(dictFile, drataraHomeDir & "\dictline.gen.json", True)
                End If
            End If
        Catch ex As Exception
            DebugDump(THIS_PROC, "Unable to copy file to home: " & ex.Message)
            MsgBox("Unable to copy dictionary to home", vbOKOnly)
        End Try
    End Sub

    Public Function isThisRogersDevMachine() As Boolean
        ' This is true only when the drataraHomeDir folder exists.
        Return My.Computer.FileSystem.DirectoryExists(drataraHomeDir)
    End Function

End Module
