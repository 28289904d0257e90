''' <summary>
''' Checks that the dictionary loader fills the program's shared tables from the shipped data
''' folder, and that it fails with a readable message when a file is gone. Both tests run on the
''' form thread through Gui.Run, after the constructor has started the program once. The second test
''' points the shared file-path setting at a damaged copy, so it must restore that setting and
''' reload, because every later test reads the same global tables.
''' </summary>
Public Class DataTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub LoaderLoadsTheShippedFolder()
        Gui.Run(Sub()
                    Dim loader As New bas_80_InitAddonsUniques(SpringFilePathConfig)
                    loader.Initialise_Addons_Uniques()
                    Assert.True(loader.isDictionaryFilesAllLoaded(INFLECTS_LIST, UNIQUES_LIST))
                    Assert.Equal("sum, esse, fui, futurus", DE_LIST(0).Form)
                    Assert.Equal(4, NUMBER_OF_TACKONS - 1)
                    Assert.Equal("que", TACKONS(1).TACK)
                    Assert.True(IntellisenseMap.ContainsKey(HelpKeyEnum.NOUN_GENITIVE))
                End Sub)
    End Sub

    <Fact>
    Public Sub BrokenFileGivesTheLoadersError()
        Gui.Run(Sub()
                    Dim shipped As String = SpringFilePathConfig.getLocationOfFiles()
                    Dim broken As String = IO.Path.Combine(IO.Path.GetTempPath(), "ql-broken-dit") & "\"
                    My.Computer.FileSystem.CopyDirectory(shipped, broken, True)
                    IO.File.Delete(broken & "dictline.gen.json")
                    Dim loader As New bas_80_InitAddonsUniques(SpringFilePathConfig)
                    Try
                        SpringFilePathConfig.setLocationOfFiles(broken)
                        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() loader.Initialise_Addons_Uniques())
                        Assert.StartsWith("Unable to read dictionary file", ex.Message)
                    Finally
                        SpringFilePathConfig.setLocationOfFiles(shipped)
                        ' Reloading from the shipped folder refills the global tables that the
                        ' failed load left part-built, so later tests start from normal data.
                        loader.Initialise_Addons_Uniques()
                    End Try
                End Sub)
    End Sub
End Class
