Imports System.Reflection
Imports QuickLatin.SpringContextPublicModule
Imports System.IO
Imports QuickLatin.IntellisenseModule

Public Class bas_80_LoadHelp

  ''' <summary>
  ''' Loads every file in the help folder into IntellisenseMap, keyed by the file name without
  ''' ".htm" or ".html". Files whose name is not a HelpKeyEnum name are logged and skipped. A
  ''' failure to list or read a file stops the whole load.
  ''' </summary>
  Public Sub loadHelp()

    Dim sSUBNAME As String = MethodBase.GetCurrentMethod().Name

    Try

      Dim fileList As List(Of String) = listAllHelpFiles()

      For Each fileName As String In fileList

        Dim helpText As String = readHelpFileIntoString(fileName)
        ' For example, "Ablative.htm" gives "Ablative", which must match an enum name exactly.
        Dim enumText As String = stripDotHtm(fileName)

        ' Note: there are some keywords which are not part of parsing syntax
        '   some of these are used by code, others are never used but could
        '   be added in order to improve options.  Many of the latter are
        '   obsolete keywords - these help files have no enum and nothing
        '   actually gets added to the map.

        If isNameInEnum(enumText) Then
          Dim enumValue As IntellisenseModule.HelpKeyEnum = nameToEnum(enumText)
          Try
            ' Add throws if the key is already present, so the first text loaded for a key is
            ' kept and later ones are only logged.
            IntellisenseMap.Add(enumValue, helpText)
          Catch ex As Exception

            ' Should "never" happen, is a programming error created by
            '   loading more than one file for each key.  With the new
            '   one-file-total, impossible.
            bas_99_Logfile.DebugDump(sSUBNAME, "Could not find enum name=" & enumText &
                                               " key=" & enumValue.ToString)
          End Try

        Else
          ' Can happen if a key word file is introduced before the
          '   corresponding enum has been added (to HelpText.vb) or
          '   if the file containing all of the definitons has a mistake.
          bas_99_Logfile.DebugDump(sSUBNAME, "No enum for " & enumText &
                                   " help file " & fileName & " not loaded.")
        End If

      Next

    Catch ex As Exception
      ' Some serious disaster
      bas_99_Globals.SavedErrno = Err.Number
      bas_99_Globals.SavedErrdesc = Err.Description
      bas_99_Logfile.LogMessage(sSUBNAME & ":" & SavedErrno & "-" & SavedErrdesc)
      ' Re-raised with the original number and description, so callers still see the failure
      ' after it has been logged.
      Err.Raise(SavedErrno, sSUBNAME, SavedErrdesc)

    End Try

  End Sub

  Public Function listAllHelpFiles() As List(Of String)
    Dim dirName As String = ""
    Try
      Dim location As String = SpringFilePathConfig.getLocationOfFiles()
      ' The trailing backslash matters because stripName cuts exactly this many characters from
      ' each full path that GetFiles returns.
      dirName = AddTrailingSlash(location) & "help\"

      ' Warning Actual File Operation
      Dim myFileList As List(Of String) = My.Computer.FileSystem.GetFiles(dirName).ToList()

      Return stripFolderNames(dirName, myFileList)
    Catch ex As Exception
      ' Any failure, including a missing folder, becomes a SystemException, and the original
      ' exception is not kept.
      Throw New SystemException("Unable to read help folder " & dirName)
    End Try

  End Function

  Public Function stripFolderNames(folderName As String, files As List(Of String)) As List(Of String)

    Dim sSUBNAME As String = MethodBase.GetCurrentMethod().Name

    Try

      ' Purpose: the file name is given (with the folder).  Just return the file name.

      Dim fileNames As New List(Of String)
      For Each origName As String In files
        fileNames.Add(stripName(folderName, origName))
      Next
      Return fileNames

    Catch ex As Exception
      Throw New SystemException("Unable to read help folder " & folderName)
    End Try

  End Function

  Public Function stripName(folderName As String, fileName As String) As String
    ' fileName must start with folderName. For example, "C:\ql\help\" is 11 characters, so
    ' "C:\ql\help\X.htm" gives "X.htm".
    Return fileName.Substring(folderName.Length)
  End Function

  Public Function stripDotHtm(filename As String) As String
    ' EndsWith is case-sensitive, so ".HTM" is not stripped. Any other extension is returned
    ' unchanged and then fails the enum lookup.
    If filename.EndsWith(".htm") Then
      Return filename.Substring(0, filename.Length - 4)
    ElseIf filename.EndsWith(".html") Then
      Return filename.Substring(0, filename.Length - 5)
    End If
    Return filename
  End Function

  Public Function readHelpFileIntoString(helpfileName As String) As String
    Dim fullName As String = ""

    Try
      Dim location As String = SpringFilePathConfig.getLocationOfFiles()
      fullName = AddTrailingSlash(location) & "help\" & helpfileName
      Return My.Computer.FileSystem.ReadAllText(fullName)
    Catch ex As Exception
      Throw New SystemException("Unable to read help file " & fullName)
    End Try

  End Function

  ''' <summary>Save each of the help records into a disk file, only used by DITWORD.</summary>
  Public Sub saveHelp()

    Dim sSUBNAME As String = MethodBase.GetCurrentMethod().Name

    Try

      ' Store all help into the location where they are preserved.
      For Each myEnum As IntellisenseModule.HelpKeyEnum In IntellisenseModule.IntellisenseMap.Keys

        ' Files are always written as ".htm", so a page loaded from an ".html" file is saved
        ' under a different name.
        Dim helpfileName As String = myEnum.ToString & ".htm"

        Dim helpfileContents As String = IntellisenseModule.IntellisenseMap(myEnum)

        ' Warning Actual File Operation
        writeHelpFileFromString(helpfileName, helpfileContents)
      Next

      ' The copy is offered only when this folder exists; otherwise only the help folder is
      ' written.
      Dim myHomeDir As String = "D:\devuser_big\ql12.net\DIT\"
      If My.Computer.FileSystem.DirectoryExists(myHomeDir) Then
        If MsgBox("Do you want to copy the help files to dev home?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

          For Each myEnum As IntellisenseModule.HelpKeyEnum In IntellisenseModule.IntellisenseMap.Keys

            Dim helpfileName As String = myEnum.ToString & ".htm"

            ' Warning Actual File Operation
            copyHelpFileToDev(helpfileName, myHomeDir)
          Next
        End If
      End If

    Catch ex As Exception
      ' Some serious disaster
      SavedErrno = Err.Number
      SavedErrdesc = Err.Description
      bas_99_Logfile.LogMessage(sSUBNAME & ":" & SavedErrno & "-" & SavedErrdesc)
      Err.Raise(SavedErrno, sSUBNAME, SavedErrdesc)

    End Try

  End Sub

  Public Sub writeHelpFileFromString(helpfileName As String, helpfile As String)
    Dim location As String = SpringFilePathConfig.getLocationOfFiles()
    Dim fullName As String = AddTrailingSlash(location) & "help\" & helpfileName
    Try
      ' False means overwrite, not append.
      My.Computer.FileSystem.WriteAllText(fullName, helpfile, False)
    Catch ex As Exception
      Throw New SystemException("Unable to write helpfileName file " & fullName)
    End Try
  End Sub

  Public Sub copyHelpFileToDev(helpfileName As String, myHomeDir As String)
    ' Gives access to help in English directory - for developers
    '  Setting overwrite = true means the last one in gets in
    Dim sSUBNAME As String = MethodBase.GetCurrentMethod().Name

    Dim location As String = SpringFilePathConfig.getLocationOfFiles()
    Dim fullName As String = AddTrailingSlash(location) & "help\" & helpfileName
    Try
      ' True overwrites an existing copy. A failure shows a message for that file and the loop
      ' goes on to the next one.
      My.Computer.FileSystem.CopyFile(fullName, myHomeDir & "help\" & helpfileName, True)
    Catch ex As Exception
      DebugDump(sSUBNAME, "Unable to copy file to home: " & ex.Message)
      MsgBox("Unable to copy help file to home")
    End Try
  End Sub

End Class
