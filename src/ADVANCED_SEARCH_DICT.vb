''' <summary>
''' Plain data holders for one word analysis: a stem with its ending, a stem with one inflection
''' record or a list of them, and an add-on entry built from prefix, suffix and tackon items. Each
''' class has a default constructor that fills strings with "" and a constructor that copies or
''' takes over another instance's fields, and copy depth differs from field to field. In the search
''' code, Reduce_Stem_List wraps each ending in a STEM_INFLECT_RECORD and reads a SUFFIX_ITEM to
''' decide whether a dictionary stem may take the suffix. ToString joins the fields with spaces for
''' debug output.
''' </summary>
Public Class STEM_ENDING_PAIR
    Inherits BASE_OBJECT

    Public possibleStem As String
    Public possibleEnding As String

    Public Sub New()
        Me.possibleStem = ""
        Me.possibleEnding = ""
    End Sub

    Public Sub New(ByVal P As STEM_ENDING_PAIR)
        Me.New()
        Me.possibleStem = P.possibleStem
        Me.possibleEnding = P.possibleEnding
    End Sub

    Public Overrides Function ToString() As String
        ToString = "'" + Me.possibleStem + "' - '" + Me.possibleEnding + "'"
    End Function

End Class

''' <summary>
''' Reduce_Stem_List builds one of these for every ending it tries, and processOneStemAndEnding
''' reads IR.Key and IR.Qual.PART from it.
''' </summary>
Public Class STEM_INFLECT_RECORD
    Inherits BASE_OBJECT

    Public possibleStem As String
    Public possibleStemNormalised As String
    Public IR As INFLECTION_RECORD
    Public Sub New()
        Me.possibleStem = ""
        Me.possibleStemNormalised = ""
        Me.possibleStem = ""
        Me.possibleStemNormalised = ""
        Me.IR = New INFLECTION_RECORD
    End Sub

    Public Sub New(ByVal stem As String, ByVal stemNormalised As String, ByVal IR As INFLECTION_RECORD)
        Me.New()
        Me.possibleStem = stem
        Me.possibleStemNormalised = stemNormalised
        ' IR is a new INFLECTION_RECORD built from the argument, so this record never holds the
        ' caller's instance.
        Me.IR = New INFLECTION_RECORD(IR)
    End Sub

    Public Overrides Function ToString() As String
        ToString = "" + _
            Me.possibleStem + " " + _
            Me.possibleStemNormalised + " " + _
            Me.IR.ToString
    End Function

End Class

''' <summary>
''' Groups every candidate ending that shares one stem.
''' </summary>
Public Class STEM_INFLECTIONLIST
    Inherits BASE_OBJECT

    Public possibleStem As String
    Public possibleStemNormalised As String
    Public endingsList As List(Of INFLECTION_RECORD)

    Public Sub New()
        Me.possibleStem = ""
        Me.possibleStemNormalised = ""
        Me.endingsList = New List(Of INFLECTION_RECORD)
    End Sub

    ''' <summary>
    ''' A new INFLECTION_RECORD is built for each entry, so this list and its records are separate
    ''' objects from P's.
    ''' </summary>
    Public Sub New(ByVal P As STEM_INFLECTIONLIST)
        Me.New()
        Me.possibleStem = P.possibleStem
        Me.possibleStemNormalised = P.possibleStemNormalised
        For Each inflectionRecord As INFLECTION_RECORD In P.endingsList

            Me.endingsList.Add(New INFLECTION_RECORD(inflectionRecord))
        Next
    End Sub

    Public Sub New(ByVal p_possibleStem As String, ByVal p_possibleStemNormalised As String, ByVal p_endingsList As List(Of INFLECTION_RECORD))
        Me.New()
        Me.possibleStem = p_possibleStem
        Me.possibleStemNormalised = p_possibleStemNormalised
        ' The given list itself is stored rather than copied, so later changes to the caller's
        ' list show up here.
        Me.endingsList = p_endingsList
    End Sub

    Public Overrides Function ToString() As String
        ' For stem "am", normalised "am" and three endings this gives "am = am with 3 endings.".
        ToString = "" + _
    Me.possibleStem + " = " + Me.possibleStemNormalised + _
            " with " + CStr(Me.endingsList.Count) + " endings."
    End Function

End Class

''' <summary>
''' ToString calls Prefix.ToString and Tackon.ToString, so both must be assigned before it is used.
''' </summary>
Public Class ADDONS_ENTRY
    Inherits BASE_OBJECT

    Public Addon_type As String
    Public Prefix As PREFIX_ITEM
    Public Suffix As SUFFIX_ITEM
    Public Tackon As TACKON_ITEM
    Public Mean As String
    Public MEAN_BASE As String
    Public MEAN_BASE_CODE As String
    Public [Override] As String         ' Used to match a particular entry
    Public Override_Comments As String  ' Used to match a particular entry

    ''' <summary>
    ''' Prefix and Tackon stay Nothing here, and only Suffix gets an object.
    ''' </summary>
    Public Sub New()
        Me.Addon_type = ""
        Me.Mean = ""
        Me.MEAN_BASE = ""
        Me.MEAN_BASE_CODE = ""
        Me.Override = ""
        Me.Override_Comments = ""
        Me.Suffix = New SUFFIX_ITEM
    End Sub

    ''' <summary>
    ''' Suffix gets a new SUFFIX_ITEM, but Prefix and Tackon refer to the same instances as in the
    ''' source entry. The override fields are copied too.
    ''' </summary>
    Public Sub New(ByVal a As ADDONS_ENTRY)
        Me.New()
        Me.Addon_type = a.Addon_type
        Me.Prefix = a.Prefix
        Me.Suffix = New SUFFIX_ITEM(a.Suffix)
        Me.Tackon = a.Tackon
        Me.MEAN_BASE_CODE = a.MEAN_BASE_CODE
        Me.MEAN_BASE = a.MEAN_BASE
        Me.Mean = a.Mean
        Me.Override = a.Override
        Me.Override_Comments = a.Override_Comments
    End Sub

    Public Overrides Function ToString() As String
        ToString = "" + _
            Me.Addon_type + " " + _
            Me.Prefix.ToString + " " + _
            Me.Suffix.ToString + " " + _
            Me.Tackon.ToString + " " + _
            Me.MEAN_BASE + " " + _
            Me.MEAN_BASE_CODE + " " + _
            Me.Mean

    End Function
End Class


''' <summary>
''' The default constructor leaves PART and PREFIX as Nothing, which the + operator in ToString
''' joins as empty strings.
''' </summary>
Public Class PREFIX_ITEM
    Inherits BASE_OBJECT

    Public PART As String
    Public PREFIX As String
    Public CONNECT As String
    Public ENTR_ROOT As String
    Public ENTR_TARGET As String
    Public MNPC As Integer

    ' This is only for use calculating the type i.e. a prefixed verb ---> verb.
    Public prefix_type As String

    Public Sub New()
        Me.CONNECT = ""
        Me.ENTR_ROOT = ""
        Me.ENTR_TARGET = ""
        Me.MNPC = 0
        Me.prefix_type = ""
        Me.MNPC = 0
    End Sub

    Public Sub New(ByVal s As PREFIX_ITEM)
        Me.New()
        Me.PART = s.PART
        Me.PREFIX = s.PREFIX
        Me.CONNECT = s.CONNECT
        Me.ENTR_ROOT = s.ENTR_ROOT
        Me.ENTR_TARGET = s.ENTR_TARGET
        Me.MNPC = s.MNPC
        Me.prefix_type = s.prefix_type
    End Sub
    Public Overrides Function ToString() As String
        ' ENTR_ROOT and ENTR_TARGET are joined with no space between them.
        ToString = "" + _
            Me.PART + " " + _
            Me.PREFIX + " " + _
            Me.CONNECT + " " + _
            Me.ENTR_ROOT + _
            Me.ENTR_TARGET + " " + _
            CStr(Me.MNPC)
    End Function
End Class

''' <summary>
''' Reduce_Stem_List treats PART &lt;&gt; "" as the sign that a suffix is present. When
''' ENTR_TARGET.Part is N, PRON, ADJ, NUM, ADV or V, it replaces the stem's PART_ENTRY, and
''' ENTR_TARGET_KEY replaces the stem key.
''' </summary>
Public Class SUFFIX_ITEM
    Inherits BASE_OBJECT

    Public PART As String
    Public SUFFIX As String
    Public CONNECT As String
    Public ENTR_ROOT As String
    ''' <summary>
    ''' isSuffixLegal checks the stem against ENTR_ROOT and this key. For example, a stem of PART N
    ''' with key 0, matched against root "N" and key "2", passes the part check and fails the key
    ''' check, because 2 is neither 0 nor 0's match. It is then accepted by the rule for key-0 stems
    ''' of N, ADJ or V with root key 1 or 2.
    ''' </summary>
    Public ENTR_ROOT_KEY As String
    Public ENTR_TARGET As PART_ENTRY
    Public ENTR_TARGET_KEY As String
    Public MNPC As Integer

    Public Sub New()
        ' An empty PART marks "no suffix", so a default SUFFIX_ITEM makes Reduce_Stem_List skip
        ' all of its suffix checks.
        Me.PART = ""
        Me.SUFFIX = ""
        Me.CONNECT = ""
        Me.ENTR_ROOT = ""
        Me.ENTR_ROOT_KEY = ""
        Me.ENTR_TARGET = New PART_ENTRY
        Me.ENTR_TARGET_KEY = ""
        Me.MNPC = 0
        Me.ENTR_TARGET = New PART_ENTRY
        Me.MNPC = 0
    End Sub

    Public Sub New(ByVal s As SUFFIX_ITEM)
        Me.New()
        Me.PART = s.PART
        Me.SUFFIX = s.SUFFIX
        Me.CONNECT = s.CONNECT
        Me.ENTR_ROOT = s.ENTR_ROOT
        Me.ENTR_ROOT_KEY = s.ENTR_ROOT_KEY
        Me.ENTR_TARGET = s.ENTR_TARGET
        Me.ENTR_TARGET_KEY = s.ENTR_TARGET_KEY
        Me.MNPC = s.MNPC
    End Sub

    Public Overrides Function ToString() As String
        ToString = "" +
                     Me.PART + " " +
                     Me.SUFFIX + " " +
                     Me.CONNECT + " " +
                     Me.ENTR_ROOT + " " +
                     Me.ENTR_ROOT_KEY + " " +
                     CStr(Me.ENTR_TARGET.Part) + " " +
                     CStr(Me.ENTR_TARGET.Entry) + " " +
                     Me.ENTR_TARGET_KEY + " " +
                     CStr(Me.MNPC)

    End Function

End Class


Public Class TACKON_ITEM
    Inherits BASE_OBJECT

    Public PART As String
    Public TACK As String
    Public TACK_NORMAL As String
    Public ENTR_BASE As PART_ENTRY
    Public ENTR_KIND As String
    Public MNPC As Integer

    Public Sub New()
        Me.PART = ""
        Me.TACK = ""
        Me.TACK_NORMAL = ""
        Me.ENTR_BASE = New PART_ENTRY
        Me.ENTR_KIND = ""
        Me.MNPC = 0
        Me.ENTR_BASE = New PART_ENTRY
        Me.MNPC = 0
    End Sub

    Public Sub New(ByVal s As TACKON_ITEM)
        Me.New()

        Me.PART = s.PART
        Me.TACK = s.TACK
        ' TACK_NORMAL is recomputed from TACK with normaliseWord rather than taken from s, so the
        ' source's own normalised value is not used.
        Me.TACK_NORMAL = normaliseWord(Me.TACK)
        Me.ENTR_BASE = s.ENTR_BASE
        Me.ENTR_KIND = s.ENTR_KIND
        Me.MNPC = s.MNPC

    End Sub

    Public Overrides Function ToString() As String
        ToString = "" + _
            Me.PART + " " + _
            Me.TACK + " " + _
                Me.TACK_NORMAL + " " + _
            Me.ENTR_BASE.ToString + " " + _
            Me.ENTR_KIND + "  " + _
            CStr(Me.MNPC)
    End Function
End Class
