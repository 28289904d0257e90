''' <summary>
''' Holds one shared FilePathConfig, starting with the default DIT folder.
''' </summary>
Public Module SpringContextPublicModule
	Public SpringFilePathConfig As New FilePathConfig
End Module
