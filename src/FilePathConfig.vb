''' <summary>
''' Holds the folder path for the program's files, defaulting to a DIT subfolder beside the
''' executable, replaceable through the constructor or setter.
''' </summary>
Public Class FilePathConfig
    ''' <summary>
    ''' The trailing backslash is part of the default; a replacement path is stored exactly as
    ''' given, with no check.
    ''' </summary>
    Private LocationOfFiles As String = My.Application.Info.DirectoryPath & "\DIT\"

    Public Sub New()

    End Sub

    Public Sub New(ByVal fullFilePath As String)
        Call setLocationOfFiles(fullFilePath)
    End Sub


    Public Function getLocationOfFiles() As String
        Return LocationOfFiles
    End Function

    Public Sub setLocationOfFiles(ByRef fullFilePath As String)
        LocationOfFiles = fullFilePath
    End Sub
End Class
