Imports log4net
Imports log4net.Util
Imports System.Threading
Imports System.Threading.Thread

Namespace form.main
Public Class basTranslate

    Private bas80LoadDictionariesService As bas_80_InitAddonsUniques = New bas_80_InitAddonsUniques(SpringContextPublicModule.SpringFilePathConfig)
    Private bas70ProcessLatinWordService As bas_70_ProcessLatinWord = New bas_70_ProcessLatinWord()
    ''' <summary>
    ''' This gets the instance created on the line above, so these two fields must stay in this
    ''' order.
    ''' </summary>
    Private bas40ProcessService As bas_40_MainProcessText = New bas_40_MainProcessText(bas70ProcessLatinWordService)
    Private bas45PostProcessService As bas_45_PostProcessToEnglishBox = New bas_45_PostProcessToEnglishBox()
    Private Shared ReadOnly log As ILog = LogManager.GetLogger("basTranslate")

    Public Sub New()

    End Sub

    Sub translate()

        Dim Key As String
        Dim output As String
        Dim outputUnknowns As String


        GlobalCancelPressed = False

        ' Start Initialise frmMain.OutBox   = ""
        frmMain.OutBox.Text = ""
        ' Both result boxes are cleared before the empty-input check, so blank or placeholder text
        ' leaves them empty.
        frmMain.EnglishBox.Text = ""

        If frmMain.LatinBox.Text = "" OrElse frmMain.LatinBox.Text = "Type Latin Text Here" Then
            Exit Sub
        End If


        ' RTrim and Trim remove only spaces. The loop removes trailing CR, LF and tab one at a
        ' time, and Right of an empty string ends it.
        frmMain.LatinBox.Text = RTrim(frmMain.LatinBox.Text)
        Do While Right(frmMain.LatinBox.Text, 1) = vbCr Or Right(frmMain.LatinBox.Text, 1) = vbLf Or Right(frmMain.LatinBox.Text, 1) = vbTab
            frmMain.LatinBox.Text = Mid(frmMain.LatinBox.Text, 1, Len(frmMain.LatinBox.Text) - 1)
        Loop

        ' EOL is CrLf so strip CrLf or Cr or Lf till there are no more at the end of the text.
        Application.DoEvents()


        frmMain.LatinBox.Text = Trim(frmMain.LatinBox.Text)          ' vbCrLf & vbCr am paranoid
        ' DoEvents lets pending window messages, clicks included, run before the dictionary load.
        Application.DoEvents()

        ' Dictionaries load on the first translation only, and later runs reuse them.
        If Not bas80LoadDictionariesService.isDictionaryFilesAllLoaded(INFLECTS_LIST, UNIQUES_LIST) Then

            'Load Dictionaries
            frmMain.QLSetStatusBar("Loading Dictionary...")
            bas80LoadDictionariesService.Initialise_Addons_Uniques()
            frmMain.QLSetStatusBar("Dictionaries loaded")

        End If
        'End Initialise

        frmMain.QLSetStatusBar("Processing Latin")

        'get the text to process
        If frmMain.LatinBox.Text.Length > 5000 Then
            ' Texts over 5000 characters log only their first 500, so Substring always has enough
            ' characters.
            log.Debug("translate:Processing input string (only first 500 characters displayed): " & frmMain.LatinBox.Text.Substring(0, 500))
        Else
            log.Debug("translate:Processing input string: " & frmMain.LatinBox.Text)
        End If

        ' Lookups use this copy, while the box keeps the text as typed.
        Dim inputStringX As String = removeMacronsAndStuff(frmMain.LatinBox.Text)


        'Set the counter for the number of words in the sentence to process to zero
        LatinWordArray = Nothing

        'Set the counter for the number of unique words in the sentence to process to zero

        LatinWordParseResultsDictionary = New Dictionary(Of String, PARSE_RECORD())
        ' New dictionaries on each run keep the results of earlier text out of this one.
        LatinWordCompoundPRDictionary = New Dictionary(Of String, PARSE_RECORD())
        GC.Collect()

        frmMain.QLSetStatusBar("Splitting up input...")
        LatinWordArray = bas40ProcessService.identifyAllWordsInLatinBox(inputStringX)

        log.Debug("translate:Number of words to lookup = " & LatinWordArray.Length)

        frmMain.QLSetStatusBar("Looking up words...")

        ' processText takes no argument, so it runs after the word array and dictionaries are
        ' reset.
        Dim unknowns As Dictionary(Of String, Integer) = bas40ProcessService.processText()
        'The thread may have generated a popup on the main thread and been cancelled into the popup
        GlobalCancelPressed = False

        If My.Settings.UnknownsOnly Then
            outputUnknowns = ""
            log.Debug("translate:Unknowns (" & unknowns.Count & ") :- ")
            For Each Key In unknowns.Keys
                'ignore stuff with upper case or title case as of the espanol names concerned
                'which are messing IT up - eg Dr.No
                If Not ((isTitleCase(Key)) Or (IsUCase(Key))) Then
                    DebugDump("translate", Key & " " & unknowns(Key))
                    ' Each line is the stored number, then the word, e.g. "2 xyz".
                    outputUnknowns = outputUnknowns & unknowns(Key) & " " & Key & vbCrLf
                End If
            Next
            log.Debug("translate:End of unknowns run.")

            unknowns = Nothing
            LatinWordArray = Nothing

            frmMain.EnglishBox.Text = outputUnknowns

        Else
            'exclude unknowns etc
            bas45PostProcessService.processLWAtoHashMaps(LatinWordArray)
            output = bas45PostProcessService.generateOutputTxtFromLatinWordArray(LatinWordArray)
            log.Debug("translate:output:" & output)
            frmMain.QLSetStatusBar("Displaying translation attempt")
            ' Trim turns Nothing into "", so a null result also gives the warning.
            If Trim(output) = "" Then
                frmMain.QLSetStatusBar("Warning: EnglishBox populate attempted but translation string is null.")
                MsgBox("Warning: There seems to be no translation?")
            ElseIf Not (EnglishBox_Populate(output)) Then
                frmMain.QLSetStatusBar("Warning: EnglishBox populate failed")
            End If
        End If

        frmMain.OutBox.Text = "[Move mousecursor over a Latin word for grammatical details]"
        frmMain.QLSetStatusBar("Done.")

        If My.Settings.UnknownsOnly Then
            MsgBox("Unknowns done")
        End If

    End Sub
End Class
End Namespace
