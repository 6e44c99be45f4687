''' <summary>
''' Describes one table mapping under a tag, a source name and a target name, holding the ArcObjects
''' table and the ApRFields that belong to it. ApRLayers keeps these in a Hashtable under
''' caller-chosen keys and finds them by any of the three names. ToString prints a layer together
''' with its table and its nested field listing.
''' </summary>
Public Class ApRLayer
    Private _tagName As String = ""
    Private _fromname As String = ""
    Private _toname As String = ""
    Private _fields As ApRFields
    Private _pTable As ESRI.ArcGIS.Geodatabase.ITable

#Region "Constructors"
    Public Sub New(ByVal sTagName As String)
        Me.New(sTagName, sTagName)
    End Sub
    ''' <summary>
    ''' Unlike ApRField, the two-name form takes the to name from the tag, not from the from name.
    ''' So New("A","B") gives a from name of "B" and a to name of "A".
    ''' </summary>
    Public Sub New(ByVal sTagName As String, ByVal sFromName As String)
        Me.New(sTagName, sFromName, sTagName)
    End Sub
    ''' <summary>
    ''' Empty from or to names fall back to the tag name. Fields and pTable are left as Nothing here
    ''' and must be assigned before anything reads them.
    ''' </summary>
    Public Sub New(ByVal sTagName As String, ByVal sFromName As String, ByVal sToName As String)
        _tagName = sTagName
        _fromname = IIf(sFromName = "", sTagName, sFromName)
        _toname = IIf(sToName = "", sTagName, sToName)
    End Sub
#End Region

#Region "Properties"
    Public Property FromName() As String
        Get
            Return _fromname
        End Get
        Set(ByVal Value As String)
            _fromname = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike ApRField.ToName, this getter has no fallback. An empty name assigned later stays
    ''' empty.
    ''' </summary>
    Public Property ToName() As String
        Get
            Return _toname
        End Get
        Set(ByVal Value As String)
            _toname = Value
        End Set
    End Property
    Public Property TagName() As String
        Get
            Return _tagName
        End Get
        Set(ByVal Value As String)
            _tagName = Value
        End Set
    End Property
    Public Property pTable() As ESRI.ArcGIS.Geodatabase.ITable
        Get
            Return _pTable
        End Get
        Set(ByVal Value As ESRI.ArcGIS.Geodatabase.ITable)
            _pTable = Value
        End Set
    End Property
    Public Property Fields() As ApRFields
        Get
            Return _fields
        End Get
        Set(ByVal Value As ApRFields)
            _fields = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Uses the same reflection walk as ApRField.ToString but with a two-space indent. The Fields
    ''' property prints through ApRFields.ToString, so the field listings nest inside the layer
    ''' listing. A Nothing table or field set prints as "= nothing".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim hms As Long
        hms = Now.Ticks
        Dim sIndent As String = "  "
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
Public Class ApRLayers
    Inherits Hashtable

    ''' <summary>
    ''' Scans every entry, ignoring case and surrounding spaces. It returns the last match in
    ''' Hashtable order, or Nothing when nothing matches.
    ''' </summary>
    Public Function getApRLayerByFromName(ByVal sFromName As String) As ApRLayer
        sFromName = Trim(UCase(sFromName))

        Dim pApRLayer As ApRLayer
        For Each pApRLayer In Me.Values
            If Trim(UCase(pApRLayer.FromName)) = sFromName Then
                getApRLayerByFromName = pApRLayer
            End If
        Next pApRLayer
    End Function
    ''' <summary>
    ''' Same scan against ToName, which returns the stored name with no fallback.
    ''' </summary>
    Public Function getApRLayerByToName(ByVal sToName As String) As ApRLayer
        sToName = Trim(UCase(sToName))

        Dim pApRLayer As ApRLayer
        For Each pApRLayer In Me.Values
            If Trim(UCase(pApRLayer.ToName)) = sToName Then
                getApRLayerByToName = pApRLayer
            End If
        Next pApRLayer
    End Function
    ''' <summary>
    ''' Same scan against the tag name.
    ''' </summary>
    Public Function getApRLayerByTagName(ByVal sTagName As String) As ApRLayer
        sTagName = Trim(UCase(sTagName))

        Dim pApRLayer As ApRLayer
        For Each pApRLayer In Me.Values
            If Trim(UCase(pApRLayer.TagName)) = sTagName Then
                getApRLayerByTagName = pApRLayer
            End If
        Next pApRLayer
    End Function
    ''' <summary>
    ''' Each key is followed by its layer listing, which in turn contains that layer's field
    ''' listings. Order follows the Hashtable.
    ''' </summary>
    Overrides Function ToString() As String
        Dim result As String = "ApRLayers: "

        Dim pDictItem As System.Collections.IDictionaryEnumerator = Me.GetEnumerator
        Dim dictEntry As System.Collections.DictionaryEntry
        While pDictItem.MoveNext
            dictEntry = pDictItem.Current
            result = result & vbCrLf & dictEntry.Key & vbCrLf & CType(dictEntry.Value, ApRLayer).ToString
        End While
        Return result
    End Function

    ''' <summary>
    ''' Discards any exception from Hashtable.Add. Adding a key twice keeps the first layer and
    ''' drops the second without notice.
    ''' </summary>
    Public Sub add(ByVal sKey As Object, ByVal sVal As Object)
        Try
            MyBase.Add(sKey, sVal)
        Catch ex As Exception

        End Try

    End Sub
End Class
