' Shared helpers for ArcGIS geodatabase editing, domain lookups, finding layers and tables in a
' map, copying rows into a feature class, and small ASP.NET page tasks. StopEditing alternates
' TryToStopEditing with ReconcileWithSelf under one shared retry counter. The coded-domain helpers
' translate between display names and stored codes, and SetRowValue uses that translation when a
' caller passes a name. GetLayerByName works on the flat list from getLayersInMap, which expands
' group layers through the recursive getLayersInGroupLayer. GetLayerByName and getTableByName both
' fall back to GetBaseName to match qualified names. CopyCursor2FC and CopyTable2FC share the same
' field-matching and X/Y point-building steps, and both release their cursor in Finally.
Imports System.IO
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Data.OleDb

Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Every member is Shared, so callers use the class name and never need an instance.
''' </summary>
Public Class ApSConfig
    Inherits ApConfigG

    ''' <summary>
    ''' Ends with "Data Source=", so a database file path has to be appended before this forms a
    ''' complete Jet OLE DB connection string.
    ''' </summary>
    Public Const ACCESS_CONNECTION_HEADER As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

    Public Const CONNECTION_ERROR_MSG As String = _
    "To run this sample, you must have SQL or MSDE with the Northwind " & _
    "database installed.  For instructions on installing MSDE, view the " & _
    "ReadMe file."
    ''' <summary>
    ''' Both SQL headers use Windows integrated security (SSPI) and name no database, so a database
    ''' part still has to be appended; this one targets a named local instance.
    ''' </summary>
    Protected Const MSDE_CONNECTION_HEADER As String = _
    "Server=(local)\NetSDK;Integrated Security=SSPI;"
    Protected Const SQL_CONNECTION_HEADER As String = _
        "Server=localhost;Integrated Security=SSPI;"

    ''' <summary>
    ''' Keys under which RangeDomain2Hashtable stores the range bounds; readers of that table have
    ''' to use these same constants.
    ''' </summary>
    Public Const K_MAX As String = "MAX"
    Public Const K_MIN As String = "MIN"

    Public Const AK_DEBUG As String = "ApDebug"
    Public Const AK_WEBDEBUG As String = "WebDebug"

    Public Const KP_CS As String = "CS"

    ''' <summary>
    ''' Retries closing an edit session: each failed stop bumps n, then reconcile is retried until
    ''' it succeeds, and each failed reconcile also bumps n. Once n passes 51 the Sub returns
    ''' quietly, and being a Sub it gives the caller no sign of whether editing stopped. Example:
    ''' the stop fails (n=1), the reconcile succeeds at once, and the outer loop tries the stop
    ''' again.
    ''' </summary>
    Public Shared Sub StopEditing(ByVal pWSE As IWorkspaceEdit, ByVal bSaveEdits As Boolean)
        Dim lTicks As Long = System.DateTime.Now.Ticks
        Dim n As Integer = 0
        Try
            ' The loop ends as soon as TryToStopEditing returns True; that call saves or discards
            ' edits according to bSaveEdits.
            While Not TryToStopEditing(pWSE, bSaveEdits)
                n = n + 1
                If n > 51 Then
                    Exit Sub
                Else
                    Dim pVersion As ESRI.ArcGIS.Geodatabase.IVersion
                    ' Implicit COM cast from the edit workspace to its version; if it fails, the
                    ' Catch below logs it and retrying stops.
                    pVersion = pWSE
                    ' The reconcile count shares n with the stop attempts, so 51 is a total across
                    ' both kinds of failure, not a per-loop limit.
                    While Not ReconcileWithSelf(pVersion)
                        n = n + 1
                        If n > 51 Then
                            Exit Sub
                        End If
                    End While
                End If
            End While
        Catch ex As Exception
            ' The counter is logged so the log shows how many attempts were made before the
            ' exception.
            write2Log("StopEditing: n" & n & " " & ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Reconciles the version against its own name, with abortIfConflicts and childWins both False.
    ''' On success it refreshes the version so later reads see the merged state. Any exception,
    ''' including a failed cast to IVersionEdit3, is logged and reported as False, so StopEditing
    ''' simply counts it as a failed attempt.
    ''' </summary>
    Public Shared Function ReconcileWithSelf(ByVal pVersion As ESRI.ArcGIS.Geodatabase.IVersion) As Boolean
        Dim bReconciled As Boolean = False
        Try
            Dim pVersionEdit3 As IVersionEdit3

            pVersionEdit3 = pVersion
            bReconciled = pVersionEdit3.Reconcile3(pVersion.VersionName, False, False)
            If bReconciled Then
                pVersion.RefreshVersion()
            End If
        Catch ex As Exception
            write2Log("ReconcileWithSelf: " & ex.ToString, True)
            bReconciled = False
        End Try
        Return bReconciled
    End Function

    ''' <summary>
    ''' Returns True only when both the stop and the refresh that follows complete. Exceptions are
    ''' swallowed without logging, so the only signal is the False that drives the retry loop in
    ''' StopEditing. A failure in the cast or the refresh after a successful stop also yields False.
    ''' </summary>
    Public Shared Function TryToStopEditing(ByVal pWSE As ESRI.ArcGIS.Geodatabase.IWorkspaceEdit, ByVal bSaveEdit As Boolean) As Boolean
        Dim bStopped As Boolean = False

        Try
            pWSE.StopEditing(bSaveEdit)
            Dim pVersion As ESRI.ArcGIS.Geodatabase.IVersion
            pVersion = pWSE
            pVersion.RefreshVersion()
            bStopped = True
        Catch ex As Exception
            bStopped = False
        End Try
        Return bStopped
    End Function

    ''' <summary>
    ''' Read the coded value domain in the geodatabase into a hashtable
    ''' </summary>
    Public Shared Function CodedDomain2Hashtable(ByVal pCVDomain As ICodedValueDomain) As Hashtable
        Dim lTicks As Long = System.DateTime.Now.Ticks

        ' Keys are code values and values are display names. Hashtable.Add throws on a duplicate
        ' key; the empty Catch then ends the loop, and the table comes back holding only the codes
        ' read so far. A null domain gives an empty table.
        Dim htCVD As New Hashtable
        Try

            Dim I As Long
            Dim sCodeName As String
            Dim sCodeValue As String
            For I = 0 To pCVDomain.CodeCount - 1
                ' Value(I) returns an Object that is converted to String, so a numeric code 3 is
                ' stored under the key "3".
                sCodeValue = pCVDomain.Value(I)
                sCodeName = pCVDomain.Name(I)
                htCVD.Add(sCodeValue, sCodeName)
            Next

        Catch ex As Exception

        End Try

        Return htCVD
    End Function

    ''' <summary>
    ''' read the min and max of the range Domain and returns a hashtable
    ''' </summary>
    Public Shared Function RangeDomain2Hashtable(ByVal pRangeDomain As IRangeDomain, _
    ByRef MinVal As Long, ByRef MaxVal As Long) As Hashtable
        ' CLng rounds fractional bounds with banker's rounding, so 2.5 becomes 2. If reading
        ' MaxValue fails after MinVal was set, MinVal keeps its new value but the returned table
        ' is empty, because both entries are added only after both conversions succeed.
        Dim htCVD As New Hashtable

        Try
            MinVal = CLng(pRangeDomain.MinValue)
            MaxVal = CLng(pRangeDomain.MaxValue)
            htCVD.Add(K_MIN, MinVal)
            htCVD.Add(K_MAX, MaxVal)

        Catch ex As Exception

        End Try

        Return htCVD
    End Function

    ''' <summary>
    ''' Maps a display name to its stored code, ignoring case and surrounding blanks, and the first
    ''' matching entry wins. Example: for a domain pairing name "Residential" with code "R", the
    ''' input " residential " returns "R". An unmatched name, a non-coded domain or any error
    ''' returns the input unchanged, so callers cannot tell "not found" from a valid code.
    ''' </summary>
    Public Shared Function GetDomainValue(ByVal pDomain As IDomain, ByVal sCodeName As String) As String
        Dim lTicks As Long = System.DateTime.Now.Ticks

        Dim sCodeValue As String
        Try
            sCodeValue = sCodeName
            Dim sUC As String
            Dim I As Integer
            sUC = Trim(UCase(sCodeName))
            ' Range and other domain types skip the search, so the input passes through as-is.
            If pDomain.Type = esriDomainType.esriDTCodedValue Then
                Dim pCVDomain As ICodedValueDomain
                pCVDomain = pDomain
                For I = 0 To pCVDomain.CodeCount - 1
                    If sUC = Trim(UCase(pCVDomain.Name(I))) Then
                        sCodeValue = pCVDomain.Value(I)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            sCodeValue = sCodeName

        End Try

        Return sCodeValue
    End Function

    ''' <summary>
    ''' Get AOI value up from a coded value
    ''' </summary>
    Public Shared Function GetDomainName(ByVal pDomain As IDomain, ByVal sCodeValue As String) As String
        Dim lTicks As Long = System.DateTime.Now.Ticks

        ' The reverse of GetDomainValue: code to display name. Codes are compared as trimmed
        ' upper-case strings, so a numeric code 3 matches the input "3" but not "03". With no
        ' match, a non-coded domain or an error, the code itself is returned.
        Dim sCodeName As String
        Try
            sCodeName = sCodeValue
            Dim sUC As String
            Dim I As Integer
            sUC = Trim(UCase(sCodeValue))
            If pDomain.Type = esriDomainType.esriDTCodedValue Then
                Dim pCVDomain As ICodedValueDomain
                pCVDomain = pDomain
                For I = 0 To pCVDomain.CodeCount - 1
                    If sUC = Trim(UCase(CStr(pCVDomain.Value(I)))) Then
                        sCodeName = pCVDomain.Name(I)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            sCodeName = sCodeValue

        End Try

        Return sCodeName
    End Function

    ''' <summary>
    ''' Writes one field of a row from text and never calls Store, so the caller has to persist the
    ''' row. A field name that is not found leaves the row untouched and still returns True.
    ''' Failures inside the field write are logged and also return True, so False comes only from an
    ''' error outside that inner block, such as a null row.
    ''' </summary>
    Public Shared Function SetRowValue(ByVal pRow As IRow, _
    ByVal sFld As String, _
    ByVal sVal As String, _
    Optional ByVal bIsDomainValue As Boolean = True _
    ) As Boolean


        Dim lTicks As Long = System.DateTime.Now.Ticks

        Try

            Dim iFld As Integer
            iFld = pRow.Fields.FindField(sFld)
            If iFld >= 0 Then
                Try
                    Dim pField As IField
                    pField = pRow.Fields.Field(iFld)
                    ' When bIsDomainValue is False, sVal is taken as a display name and turned
                    ' into its code first. Example: with a coded domain pairing "Residential" with
                    ' "R", the row gets "R".
                    If Not bIsDomainValue Then
                        Dim pDomain As IDomain
                        pDomain = pField.Domain
                        If pDomain IsNot Nothing Then
                            If pDomain.Type = esriDomainType.esriDTCodedValue Then
                                sVal = GetDomainValue(pDomain, sVal)
                            End If
                        End If
                    End If

                    ' Only string, numeric and date fields are written; any other field type is
                    ' silently skipped.
                    Select Case pField.Type
                        Case esriFieldType.esriFieldTypeString
                            pRow.Value(iFld) = sVal
                        Case esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeDouble
                            ' Non-numeric text for a numeric field is dropped without logging, and
                            ' the field keeps its old value.
                            If IsNumeric(sVal) Then
                                Select Case pField.Type
                                    Case esriFieldType.esriFieldTypeDouble
                                        pRow.Value(iFld) = CDbl(sVal)
                                    Case esriFieldType.esriFieldTypeSingle
                                        pRow.Value(iFld) = CType(sVal, Single)
                                    Case esriFieldType.esriFieldTypeInteger
                                        ' CType rounds to the nearest integer with banker's
                                        ' rounding ("2.5" gives 2, "3.7" gives 4); an out-of-range
                                        ' value throws and is logged by the inner Catch.
                                        pRow.Value(iFld) = CType(sVal, Integer)
                                    Case esriFieldType.esriFieldTypeSmallInteger
                                        pRow.Value(iFld) = CType(sVal, Short)
                                End Select
                            End If
                        Case esriFieldType.esriFieldTypeDate
                            ' A blank string leaves a date field unchanged rather than clearing
                            ' it; CDate parses according to the current culture.
                            If Trim(sVal) <> "" Then
                                pRow.Value(iFld) = CDate(sVal)
                            End If
                    End Select
                Catch ex As Exception

                    write2Log(ex.Message & ", " & ex.StackTrace)
                End Try
            End If

            Return True

        Catch ex As Exception

            write2Log(ex.Message & ", " & ex.StackTrace)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing when the feature class cannot be opened, so callers have
    ''' to test the result for Nothing.
    ''' </summary>
    Public Shared Function Try2OpenFeatureClass(ByVal pWorkspace As IFeatureWorkspace, _
    ByVal sFeatureClassName As String) As IFeatureClass

        Try
            Return pWorkspace.OpenFeatureClass(sFeatureClassName)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Like Try2OpenFeatureClass, any open failure gives Nothing.
    ''' </summary>
    Public Shared Function Try2OpenTable(ByVal pWorkspace As IFeatureWorkspace, _
    ByVal sTableName As String) As ITable

        Try
            Return pWorkspace.OpenTable(sTableName)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Shared Function getServerPath(ByVal oPage As System.Web.UI.Page, _
    ByRef LocalDir As String, ByRef PageName As String) As String

        Dim sPath As String

        Dim sServerPath As String = oPage.Request.FilePath
        Dim iLast As Integer = sServerPath.LastIndexOf("/")
        ' With no slash, PageName keeps whatever the caller passed in, and LocalDir is cut by that
        ' length.
        If iLast > -1 Then PageName = sServerPath.Substring(iLast + 1)
        sPath = oPage.Server.MapPath(sServerPath)

        LocalDir = sPath.Substring(0, Len(sPath) - Len(PageName))
        sPath = "http://" & oPage.Server.MachineName & _
        sServerPath.Substring(0, iLast + 1)
        Return sPath

    End Function

    ''' <summary>
    ''' Looks the control up by id through FindControl on the given control and writes to it only if
    ''' it is a Label or a TextBox. A missing control or any other type is ignored, and every
    ''' exception is swallowed. With bAppend, the message goes after a CR/LF on the existing text.
    ''' </summary>
    Public Shared Sub ShowMsgWEB(ByVal page As System.Web.UI.Control, ByVal sMsg As String, _
    Optional ByVal ds As Long = -1, _
    Optional ByVal controlName As String = "lblMSG", _
    Optional ByVal bAppend As Boolean = False)
        Try
            If page IsNot Nothing Then
                Dim ctrl As System.Web.UI.Control
                ctrl = page.FindControl(controlName)
                ' A negative ds adds no elapsed-time text.
                If ds >= 0 Then
                    sMsg &= " ds=" & getDSMsg(ds)
                End If
                If TypeOf ctrl Is System.Web.UI.WebControls.Label Then
                    Dim ictl As System.Web.UI.WebControls.Label
                    ictl = CType(ctrl, System.Web.UI.WebControls.Label)
                    If Not bAppend Then
                        ictl.Text = sMsg
                    Else
                        ictl.Text = ictl.Text & vbCrLf & sMsg
                    End If
                ElseIf TypeOf ctrl Is System.Web.UI.WebControls.TextBox Then
                    Dim ictl As System.Web.UI.WebControls.TextBox
                    ictl = CType(ctrl, System.Web.UI.WebControls.TextBox)
                    If Not bAppend Then
                        ictl.Text = sMsg
                    Else
                        ictl.Text = ictl.Text & vbCrLf & sMsg
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' An exact match on the trimmed, case-insensitive layer name returns at once. With
    ''' bDataSetNameAlso, a feature layer whose class alias, or the last dotted part of that alias,
    ''' matches is remembered, but the search continues. A later exact layer-name match therefore
    ''' still wins, and among alias matches the last one wins. Example: searching "parcels" finds a
    ''' layer whose class alias is "DB.OWNER.PARCELS".
    ''' </summary>
    Public Shared Function GetLayerByName(ByVal pMapCarto As ESRI.ArcGIS.Carto.IMap, _
    ByVal sName As String, _
    Optional ByVal bDataSetNameAlso As Boolean = False) As ILayer

        Dim lTicks As Long = System.DateTime.Now.Ticks

        Dim layFound As ILayer = Nothing
        Try
            sName = UCase(Trim(sName))
            Dim colLayers As ArrayList
            ' Group layers are already expanded in this list, so layers nested in groups are
            ' searched too.
            colLayers = getLayersInMap(pMapCarto)
            For Each lay As ILayer In colLayers
                If UCase(Trim(lay.Name)) = sName Then
                    Return lay
                Else
                    If bDataSetNameAlso Then
                        If TypeOf lay Is FeatureLayer Then
                            Dim pfl As IFeatureLayer
                            Dim pFC As IFeatureClass
                            Dim sDSName As String
                            Dim sDSBaseName As String
                            pfl = CType(lay, IFeatureLayer)
                            pFC = pfl.FeatureClass
                            If pFC IsNot Nothing Then
                                sDSName = pFC.AliasName
                                sDSBaseName = GetBaseName(sDSName)
                                If UCase(pFC.AliasName) = sName Or sName = UCase(Trim(sDSBaseName)) Then
                                    layFound = lay
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            layFound = Nothing
        End Try

        Return layFound
    End Function

    ''' <summary>
    ''' loop thru layers in map including layer in group layers and return an arraylist of 
    ''' the layers in group layers
    ''' </summary>
    Public Shared Function getLayersInMap(ByVal pMap As ESRI.ArcGIS.Carto.IMap, _
    Optional ByVal bGroupLayersOnly As Boolean = False, _
    Optional ByVal bDatasetName As Boolean = False) As ArrayList

        Dim lTicks As Long = System.DateTime.Now.Ticks
        ' Layers whose Valid is False, such as those with a broken data source, are skipped. By
        ' default every group layer is replaced by its leaf layers in depth-first order. With
        ' bGroupLayersOnly, group layers are added themselves without expansion, and ordinary
        ' top-level layers are still added. Any error returns the list built so far.
        Dim arReturn As New ArrayList
        Try

            Dim iLayer As Integer
            Dim iCount As Integer
            iCount = pMap.LayerCount
            If iCount > 0 Then
                Dim pLayer As ILayer
                For iLayer = 0 To iCount - 1
                    pLayer = pMap.Layer(iLayer)
                    If pLayer.Valid Then
                        If TypeOf pLayer Is ESRI.ArcGIS.Carto.IGroupLayer Then
                            If bGroupLayersOnly Then
                                arReturn.Add(pLayer)
                            Else
                                getLayersInGroupLayer(CType(pLayer, IGroupLayer), arReturn)
                            End If

                        Else
                            arReturn.Add(pLayer)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try

        Return arReturn
    End Function

    ''' <summary>
    ''' loop thru layers in group layer and expand all
    ''' </summary>
    Public Shared Function getLayersInGroupLayer(ByVal pLayerIn As IGroupLayer, _
    ByVal arReturn As ArrayList) As Integer

        ' Adds every valid leaf layer under the group, at any depth, to the shared list the caller
        ' passed in, and returns how many were added, nested ones included. An invalid group adds
        ' nothing and returns 0. An exception midway returns the count so far, and the layers
        ' already added stay in the list.
        Dim iLayer As Integer
        Dim iCount As Integer
        Dim iAdded As Integer = 0

        Try
            If pLayerIn.Valid Then
                Dim pCL As ICompositeLayer
                pCL = CType(pLayerIn, ICompositeLayer)
                iCount = pCL.Count
                Dim pLayer As ILayer
                For iLayer = 0 To iCount - 1
                    pLayer = pCL.Layer(iLayer)
                    If pLayer.Valid Then
                        If TypeOf pLayer Is IGroupLayer Then
                            iAdded += getLayersInGroupLayer(CType(pLayer, IGroupLayer), arReturn)
                        Else
                            arReturn.Add(pLayer)
                            iAdded += 1
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try

        Return iAdded
    End Function

    ''' <summary>
    ''' copy the current cursor to feature class 
    ''' </summary>
    Public Shared Function CopyCursor2FC(ByVal pFC As IFeatureClass, _
    ByVal pCursor As ICursor, ByVal iProcesMode As Integer, _
    ByVal ShapeXFld As String, ByVal ShapeYFld As String, _
    ByVal htParams As Hashtable) As Integer

        Dim lTicks As Long = System.DateTime.Now.Ticks

        ' Maps each field name present in both the cursor and the feature class to its index in
        ' the feature class. Geometry and blob fields are excluded, and the test "> 0" also leaves
        ' out a target field at index 0. A duplicate name would make Add throw and end the whole
        ' copy with -1.
        Dim htFldsinFC As New Hashtable
        Try

            Dim iRow As Integer
            Dim iFldCursor As Integer
            Dim iFldFC As Integer
            Dim iShapeXFld As Integer
            Dim iShapeYFld As Integer
            ' htParams and iProcesMode are not read by the copy that follows.
            If htParams Is Nothing Then htParams = New Hashtable

            iShapeXFld = pCursor.Fields.FindField(ShapeXFld)
            iShapeYFld = pCursor.Fields.FindField(ShapeYFld)


            Dim pFldsCursor As IFields
            Dim pFldFC As IField
            Dim pFldCursor As IField
            Dim pFldsFC As IFields
            Dim iFieldsCount As Integer
            pFldsCursor = pCursor.Fields
            pFldsFC = pFC.Fields

            iFieldsCount = pCursor.Fields.FieldCount
            For iFldCursor = 0 To iFieldsCount - 1
                pFldCursor = pFldsCursor.Field(iFldCursor)
                iFldFC = pFldsFC.FindField(pFldCursor.Name)
                If iFldFC > 0 Then
                    pFldFC = pFldsFC.Field(iFldFC)
                    If Not pFldFC.Type = esriFieldType.esriFieldTypeGeometry And Not pFldFC.Type = esriFieldType.esriFieldTypeBlob Then
                        htFldsinFC.Add(pFldFC.Name, iFldFC)
                    End If
                End If
            Next

            Dim pfeat As IFeature
            Dim pRow As IRow
            pRow = pCursor.NextRow
            Dim iAdded As Integer = 0
            Dim X As Double
            Dim Y As Double
            Dim pPC As IPoint
            ' Each source row becomes a new feature that is stored on its own. Failures in a
            ' single value, the point or Store are swallowed, so the returned row count includes
            ' rows that may not have been saved.
            While Not pRow Is Nothing
                iRow += 1

                pfeat = pFC.CreateFeature

                For iFldCursor = 0 To iFieldsCount - 1
                    pFldCursor = pCursor.Fields.Field(iFldCursor)
                    If htFldsinFC.ContainsKey(pFldCursor.Name) Then
                        Try
                            pfeat.Value(CInt(htFldsinFC.Item(pFldCursor.Name))) = pRow.Value(iFldCursor)
                        Catch ex As Exception

                        End Try
                    End If
                Next

                ' A point is built only when both coordinate fields exist in the cursor. Example:
                ' X "LON" = 12.5 and Y "LAT" = 45 give point (12.5, 45). A null or non-numeric
                ' coordinate makes CDbl throw, and the feature is stored without a shape.
                If iShapeXFld >= 0 And iShapeYFld >= 0 Then
                    Try
                        X = CDbl(pRow.Value(iShapeXFld))
                        Y = CDbl(pRow.Value(iShapeYFld))
                        pPC = New PointClass
                        pPC.X = X
                        pPC.Y = Y
                        pfeat.Shape = pPC
                        iAdded += 1
                    Catch ex As Exception
                        pPC = Nothing
                    End Try
                End If
                Try
                    pfeat.Store()

                Catch ex As Exception

                End Try

                pRow = pCursor.NextRow
            End While

            ' Returns the number of rows read, or -1 on an error outside the per-row Try blocks.
            Return iRow
        Catch ex As Exception
            Return -1
        Finally
            If pCursor IsNot Nothing Then
                ' Releases the caller's cursor even on success, so the caller must not use it
                ' after this call.
                Marshal.ReleaseComObject(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same field mapping and point building as CopyCursor2FC, but reads the whole table with its
    ''' own cursor. It can first delete every existing feature, since a null filter in
    ''' DeleteSearchedRows matches all rows.
    ''' </summary>
    Public Shared Function CopyTable2FC(ByVal pFC As IFeatureClass, _
    ByVal pTable As ITable, _
    ByVal bDeleteExistingRecords As Boolean, _
    ByVal ShapeXFld As String, _
    ByVal ShapeYFld As String, _
    ByVal htParams As Hashtable) As Integer

        Dim pCursor As ICursor = Nothing

        Dim lTicks As Long = System.DateTime.Now.Ticks

        Dim htFldsinFC As New Hashtable
        Try

            Dim iRow As Integer
            Dim iFldTable As Integer
            Dim iFldFC As Integer
            Dim iShapeXFld As Integer
            Dim iShapeYFld As Integer
            If htParams Is Nothing Then htParams = New Hashtable


            If bDeleteExistingRecords Then
                Dim pTableX As ITable
                pTableX = pFC
                pTableX.DeleteSearchedRows(Nothing)
            End If

            iShapeXFld = pTable.Fields.FindField(ShapeXFld)
            iShapeYFld = pTable.Fields.FindField(ShapeYFld)

            Dim pFldsTable As IFields
            Dim pFldFC As IField
            Dim pFldTable As IField
            Dim pFldsFC As IFields
            pFldsTable = pTable.Fields
            pFldsFC = pFC.Fields
            Dim iFieldsCount As Integer
            iFieldsCount = pTable.Fields.FieldCount
            For iFldTable = 0 To iFieldsCount - 1
                pFldTable = pFldsTable.Field(iFldTable)
                iFldFC = pFldsFC.FindField(pFldTable.Name)

                If iFldFC > 0 Then
                    pFldFC = pFldsFC.Field(iFldFC)
                    If Not pFldFC.Type = esriFieldType.esriFieldTypeGeometry And Not pFldFC.Type = esriFieldType.esriFieldTypeBlob Then
                        htFldsinFC.Add(pFldFC.Name, iFldFC)
                    End If
                End If
            Next

            Dim iCount As Integer
            ' The returned count is this RowCount taken before copying, not the number of rows
            ' processed or stored.
            iCount = pTable.RowCount(Nothing)
            ' Passing False for recycling gives a fresh row object on each NextRow call.
            pCursor = pTable.Search(Nothing, False)

            Dim pfeat As IFeature

            Dim pRow As IRow
            pRow = pCursor.NextRow
            Dim iAdded As Integer = 0
            Dim X As Double
            Dim Y As Double
            Dim pPC As IPoint
            While Not pRow Is Nothing
                iRow += 1

                pfeat = pFC.CreateFeature

                For iFldTable = 0 To iFieldsCount - 1
                    pFldTable = pTable.Fields.Field(iFldTable)
                    If htFldsinFC.ContainsKey(pFldTable.Name) Then
                        Try
                            pfeat.Value(CInt(htFldsinFC.Item(pFldTable.Name))) = pRow.Value(iFldTable)
                        Catch ex As Exception

                        End Try
                    End If
                Next

                If iShapeXFld >= 0 And iShapeYFld >= 0 Then
                    Try
                        X = CDbl(pRow.Value(iShapeXFld))
                        Y = CDbl(pRow.Value(iShapeYFld))
                        pPC = New PointClass
                        pPC.X = X
                        pPC.Y = Y
                        pfeat.Shape = pPC
                        iAdded += 1
                    Catch ex As Exception
                        pPC = Nothing
                    End Try
                End If
                Try
                    pfeat.Store()

                Catch ex As Exception

                End Try

                pRow = pCursor.NextRow
            End While

            Return iCount
        Catch ex As Exception
            Return -1
        Finally
            If pCursor IsNot Nothing Then
                Marshal.ReleaseComObject(pCursor)
                pCursor = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' The connection string is used exactly as given; none of the header constants are added here.
    ''' </summary>
    Public Shared Function getDBReader(ByVal sSQL As String, ByVal sDBCon As String) As OleDbDataReader

        ' Create the command object.
        Dim cmdTest As OleDbCommand
        Dim cnTest As OleDbConnection = Nothing

        Dim lTicks As Long = System.DateTime.Now.Ticks


        Try

            cnTest = New _
            OleDbConnection(sDBCon)
            cnTest.Open()

            cmdTest = New OleDbCommand(sSQL, cnTest)

            ' Closing the reader also closes the connection, so the caller must close the reader.
            ' Any error, such as a bad connection string or bad SQL, is logged, closes the
            ' connection and returns Nothing.
            Return cmdTest.ExecuteReader(CommandBehavior.CloseConnection)


        Catch ex As Exception
            write2Log("getDBReader: " & ex.ToString, True)
            If cnTest IsNot Nothing Then cnTest.Dispose()
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' gets a table within a map by its name;
    ''' is case insensitive
    ''' </summary>
    ''' <param name="pMap">the map to search the layer name in</param>
    ''' <param name="sTableName">the table name to search for like "PARCEL.TAXLOTID</param>
    ''' <returns>an ITable if found or Nothing if not found</returns>
    Public Shared Function getTableByName(ByVal pMap As ESRI.ArcGIS.Carto.IMap, _
    ByVal sTableName As String) As ITable

        ' Searches only the map's standalone table collection, not the tables behind layers.
        ' Matching ignores case and accepts either the full dataset name or its last dotted part,
        ' so "taxlotid" matches "PARCEL.TAXLOTID". The first match is returned; no match or an
        ' error gives Nothing.
        Dim lTicks As Long = System.DateTime.Now.Ticks

        Try
            Dim i As Integer
            Dim iCount As Integer
            sTableName = UCase(Trim(sTableName))
            Dim pTableCollection As ITableCollection

            pTableCollection = pMap
            iCount = pTableCollection.TableCount
            Dim pTable As ITable
            Dim pDS As IDataset
            Dim sDSName As String
            Dim sDSBaseName As String
            For i = 0 To iCount - 1
                pTable = pTableCollection.Table(i)
                pDS = pTable
                sDSName = pDS.Name
                sDSBaseName = GetBaseName(sDSName)
                If sTableName = UCase(Trim(sDSName)) Or sTableName = UCase(Trim(sDSBaseName)) Then Return pTable
            Next
        Catch ex As Exception
            Return Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the last part of something.something.something keeps i18n "." usage
    ''' </summary>
    Public Shared Function GetBaseName(ByVal FullName As String, Optional ByVal Deliminator As String = ".") As String
        ' An empty delimiter falls back to a dot, and CChar keeps only the first character, so
        ' "::" splits on ":". A null FullName throws inside the Try, and the Catch returns it
        ' unchanged.
        Try
            If Deliminator = "" Then Deliminator = "."
            Dim parts() As String
            parts = FullName.Split(CChar(Deliminator))
            Dim iParts As Integer = parts.Length
            ' Returns the text after the last delimiter (a dot by default). For example,
            ' "DB.OWNER.PARCELS" gives "PARCELS". Text without the delimiter comes back whole, and
            ' a trailing delimiter gives an empty string.
            Return parts(iParts - 1)
        Catch ex As Exception
            Return FullName
        End Try
    End Function

End Class
