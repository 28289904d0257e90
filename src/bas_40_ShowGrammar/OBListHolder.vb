' Collects onblur lines as OBType entries in the order they are added, each linked to its grammar
' row, group and help key. It renders them as text or as debug output.
Imports QuickLatin.bas_40_ShowGrammar

Namespace bas_40_ShowGrammar
''' <summary>
''' Quick Latin VB/ASP.NET Version 2.0
''' Module: bas40_OBListHolder
''' Purpose: Container for OBTypes (onblur lines). Used for ganging paradigms and/or one word type.
'''</summary>
Public Class OBListHolder
    Public OBArray As List(Of OBType) = New List(Of OBType)

    ''' <summary>
    ''' The ByRef arguments are only read. The new entry keeps references to the given row and
    ''' group, and MNPC is 0 when omitted.
    ''' </summary>
    Public Sub add(ByVal code As Integer, _
                   ByRef lineText As String, _
                   ByRef sameMnpcGroup As SameMnpcGroupEntry, _
                   ByRef grammarRow As GrammarData, _
                   ByRef helpKey As IntellisenseModule.HelpKeyEnum, _
                   Optional MNPC As Integer = 0)

        Dim OBx As New OBType
        OBx.code = code
        OBx.lineText = lineText
        OBx.mnpc = MNPC
        OBx.helpKey = helpKey
        OBx.grammarRowFK = grammarRow
        OBx.sameMnpcGroupFK = sameMnpcGroup
        OBArray.Add(OBx)
    End Sub

    Public Function toOutputString() As String
        Dim p_procName As String
        p_procName = System.Reflection.MethodBase.GetCurrentMethod().Name
        Dim x As String = ""
        For Each OBx In OBArray
            ' Every line, including the last, ends with CRLF; an empty list gives "".
            x = x & OBx.lineText & vbCrLf
        Next

        ' The same text is also written to the debug dump between start and end markers.
        DebugDump(p_procName, String.Concat("---------Start--------", vbCrLf, _
        x, vbCrLf, _
       "--------- End --------"))
        Return x
    End Function

    Public Sub dump()
        Dim i As Integer
        Dim p_procName As String
        p_procName = System.Reflection.MethodBase.GetCurrentMethod().Name
        DebugDump(p_procName, "-----------start-----------")
        ' Each entry is logged with its list index, code, MNPC and text.
        For i = 0 To OBArray.Count - 1
            DebugDump(p_procName, i & ". Code=" & OBArray.Item(i).code & _
                 ". MNPC=" & OBArray.Item(i).mnpc & _
                 ". Line=" & OBArray.Item(i).lineText)
        Next
        DebugDump(p_procName, "-----------end-----------")
    End Sub

End Class
End Namespace
