''' <summary>
''' Describes one field mapping under three names (a tag, a source name and a target name), together
''' with column indexes in a source and a target table and a held string value. ApRFields stores
''' these in a Hashtable under caller-chosen keys and finds them by any of the three names. Both
''' classes render themselves as indented text. The indexes start at -1 and are only set by
''' UpdateIndexes, so they mean something only after that call has been given the tables.
''' </summary>
Public Class ApRField
    Private _tagName As String = ""
    Private _fromName As String = ""
    Private _toName As String = ""
    Private _fromIndex As Integer = -1
    Private _toIndex As Integer = -1
    Private _value As String = ""

#Region "Constructors"
    Public Sub New(ByVal sTagname As String)
        Me.New(sTagname, sTagname)
    End Sub
    Public Sub New(ByVal sTagname As String, ByVal sFromName As String)
        Me.New(sTagname, sFromName, sFromName)
    End Sub
    Public Sub New(ByVal sTagname As String, ByVal sFromName As String, ByVal sToName As String)
        Me.New(sTagname, sFromName, sToName, -1, -1)
    End Sub
    ''' <summary>
    ''' The shorter overloads chain here, and an empty from or to name falls back to the tag name.
    ''' So New("A") gives from and to names of "A", and New("A","B") gives a from name of "B" and a
    ''' to name of "B". An index of -1 means it has not been resolved.
    ''' </summary>
    Public Sub New(ByVal sTagName As String, ByVal sFromName As String, ByVal sToName As String, ByVal nfromIndex As Integer, ByVal nToIndex As Integer)
        _tagName = sTagName
        _fromName = IIf(sFromName = "", sTagName, sFromName)
        _toName = IIf(sToName = "", sTagName, sToName)
        _fromIndex = nfromIndex
        _toIndex = nToIndex
    End Sub
#End Region


#Region "Properties"
    Public Property TagName() As String
        Get
            Return _tagName
        End Get
        Set(ByVal Value As String)
            _tagName = Value
        End Set
    End Property
    Public Property FromName() As String
        Get
            Return _fromName
        End Get
        Set(ByVal Value As String)
            _fromName = Value
        End Set
    End Property
    Public Property ToName() As String
        Get
            ' An empty to name is filled from the from name on the first read and stored. Later
            ' reads keep that copied name even if FromName changes afterwards.
            If _toName = "" Then
                _toName = _fromName
            End If

            Return _toName
        End Get
        Set(ByVal Value As String)
            _toName = Value
        End Set
    End Property
    Public Property FromIndex() As Integer
        Get
            Return _fromIndex
        End Get
        Set(ByVal Value As Integer)
            _fromIndex = Value
        End Set
    End Property
    Public Property ToIndex() As Integer
        Get
            Return _toIndex
        End Get
        Set(ByVal Value As Integer)
            _toIndex = Value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal Value As String)
            _value = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Wraps a value in single quotes. A non-empty argument is used exactly as given; otherwise the
    ''' trimmed Value is used, so a Value of " abc " yields 'abc'.
    ''' </summary>
    Public Function toValueDate(Optional ByVal sValue As String = "") As String
        If sValue <> "" Then
            Return "'" & sValue & "'"
        End If
        Return "'" & Trim(Value) & "'"
    End Function
    ''' <summary>
    ''' FindField returns -1 when the name is absent, so a missing column sets the index to -1. A
    ''' table passed as Nothing leaves its index unchanged. Reading ToName here may first copy
    ''' FromName into an empty to name.
    ''' </summary>
    Public Sub UpdateIndexes(ByVal pFromTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal pToTable As ESRI.ArcGIS.Geodatabase.ITable)
        If Not pFromTable Is Nothing Then
            _fromIndex = pFromTable.Fields.FindField(Me.FromName)
        End If
        If Not pToTable Is Nothing Then
            _toIndex = pToTable.Fields.FindField(Me.ToName)
        End If
    End Sub
    ''' <summary>
    ''' Walks the public members by reflection and writes each property as Name=value on its own
    ''' indented line. An exception from one getter is written in that property's place, and the
    ''' loop goes on to the rest.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim hms As Long
        hms = Now.Ticks
        Dim sIndent As String = "    "
        Dim result As String
        Dim loc As System.Reflection.MemberInfo
        Dim locs As System.Reflection.MemberInfo() = Me.GetType.GetMembers
        Dim thistype As System.Type = Me.GetType
        Dim oMember As Object

        Try
            For Each loc In locs
                If loc.MemberType = System.Reflection.MemberTypes.Property Then
                    Try
                        oMember = thistype.InvokeMember(loc.Name, System.Reflection.BindingFlags.GetProperty, Nothing, Me, Nothing, Nothing)
                        If oMember Is Nothing Then
                            result = result & vbCrLf & sIndent & loc.Name & "= nothing"
                        Else
                            result = result & vbCrLf & sIndent & loc.Name & "=" & oMember.ToString
                        End If
                    Catch ex As Exception
                        result = result & vbCrLf & ex.Message & ", " & ex.StackTrace
                    End Try
                End If
            Next loc
        Catch ex As Exception
            result = result & vbCrLf & ex.Message & ", " & ex.StackTrace
        End Try

        Return result
    End Function
End Class
Public Class ApRFields
    Inherits Hashtable
    ''' <summary>
    ''' Comparison ignores case and surrounding spaces. Every entry is scanned, so the result is the
    ''' last match in Hashtable order, which is not fixed, or Nothing when nothing matches. Keys
    ''' play no part in the search.
    ''' </summary>
    Public Function getApRFieldByFromName(ByVal sFromName As String) As ApRField
        sFromName = Trim(UCase(sFromName))

        Dim pApRField As ApRField
        For Each pApRField In Me.Values
            If Trim(UCase(pApRField.FromName)) = sFromName Then
                getApRFieldByFromName = pApRField
            End If
        Next pApRField
    End Function
    ''' <summary>
    ''' Same full scan as the from-name lookup, except that each ToName read may fill an empty to
    ''' name from the from name.
    ''' </summary>
    Public Function getApRFieldByToName(ByVal sToName As String) As ApRField
        sToName = Trim(UCase(sToName))

        Dim pApRField As ApRField
        For Each pApRField In Me.Values
            If Trim(UCase(pApRField.ToName)) = sToName Then
                getApRFieldByToName = pApRField
            End If
        Next pApRField
    End Function
    ''' <summary>
    ''' Same full scan by tag name; the last match in Hashtable order wins.
    ''' </summary>
    Public Function getApRFieldByTagName(ByVal sTagName As String) As ApRField
        sTagName = Trim(UCase(sTagName))

        Dim pApRField As ApRField
        For Each pApRField In Me.Values
            If Trim(UCase(pApRField.TagName)) = sTagName Then
                getApRFieldByTagName = pApRField
            End If
        Next pApRField
    End Function

    ''' <summary>
    ''' Each entry prints its key and then the field's own property listing. Entry order follows the
    ''' Hashtable.
    ''' </summary>
    Overrides Function ToString() As String
        Dim result As String = "    ApRFields: "

        Dim pDictItem As System.Collections.IDictionaryEnumerator = Me.GetEnumerator
        Dim dictEntry As System.Collections.DictionaryEntry
        While pDictItem.MoveNext
            dictEntry = pDictItem.Current
            result = result & vbCrLf & "    " & dictEntry.Key & vbCrLf & CType(dictEntry.Value, ApRField).ToString
        End While
        Return result
    End Function
    ''' <summary>
    ''' Any exception from Hashtable.Add is discarded, such as for a duplicate key or a Nothing key.
    ''' A repeated key therefore keeps its first value, and the new one is dropped.
    ''' </summary>
    Public Sub add(ByVal sKey As Object, ByVal sVal As Object)
        Try
            MyBase.Add(sKey, sVal)
        Catch ex As Exception

        End Try

    End Sub
End Class
