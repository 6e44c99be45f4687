' Exposes geodatabase operations on personal Access geodatabases to COM clients. DoTest writes one
' point feature to a fixed class when given an .mdb path and echoes any other input. CopyFeatures
' drains a feature cursor into a target class, numbering the new features with consecutive
' HydroIDs. It returns a site-code-to-HydroID map, the next free HydroID and any MSG text in the
' caller's own parameter table.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ValnoRio.ApConfigG

''' <summary>
''' The three GUIDs fix the COM identity; changing them breaks clients registered against the old
''' ones.
''' </summary>
<ComClass(HISWEBAOOp.ClassId, HISWEBAOOp.InterfaceId, HISWEBAOOp.EventsId)> _
Public Class HISWEBAOOp


    Public Const ClassId As String = "82ec86f9-6c90-417b-9163-26bb6801b166"
    Public Const InterfaceId As String = "c55e2b6c-a19a-494a-8401-888044ff833e"
    Public Const EventsId As String = "f075b0fd-b384-40b5-8059-5a6b2a30a606"

    Public Function DoTest(ByVal sMsg As String) As String
        Try
            ' Uppercasing makes the .MDB test case-insensitive, and the uppercased path is the one
            ' opened.
            sMsg = sMsg.ToUpper
            If sMsg.EndsWith(".MDB") Then
                Dim pWSF As IWorkspaceFactory = New AccessWorkspaceFactory
                Dim pWS As IWorkspace = pWSF.OpenFromFile(sMsg, 0)
                Dim pFWS As IFeatureWorkspace = pWS
                Dim pFC As IFeatureClass = pFWS.OpenFeatureClass("NWIS_DailyValue")
                Dim pF As IFeature = pFC.CreateFeature
                Dim p As IPoint = New Point
                p.X = 0
                p.Y = 0

                pF.Shape = p
                pF.Store()
                ' The OID is returned as the String result; any failure returns the full exception
                ' text instead.
                Return pF.OID
            End If
            Return sMsg
        Catch ex As Exception
            Return ex.ToString
        End Try

    End Function

    ''' <param name="htParams">Values TARGETWORKSPACE, LAYERNAME, NEXTHYDROID, SITECODE</param>
    Public Function CopyFeatures(ByVal pFCursor As IFeatureCursor, ByVal htParams As Hashtable) As Hashtable

        Dim sMsg As String = ""
        Dim bCopy As Boolean
        Dim htOut As New Hashtable
        Dim htHTSITECODE2HYDROID As New Hashtable

        Dim sLayer As String
        Dim iHydroID As Integer
        Dim iHydroIDFld As Integer
        Dim iSiteCodeFld As Integer
        Dim sSiteCode As String
        Dim pFClass As IFeatureClass
        Dim pTargetFeature, pF As IFeature
        Dim pWSFTarget As IWorkspaceFactory
        Dim pWSTarget As IWorkspace = Nothing
        Dim pFWSTarget As IFeatureWorkspace
        Dim sPath As String
        Dim sError As String = ""
        Dim sTemp As String

        Try
            ' htOut is the same Hashtable object as htParams, so every key written below also
            ' lands in the caller's table.
            htOut = htParams
            sPath = HashtableGetValue(htParams, "TARGETWORKSPACE", Nothing, True)
            sLayer = HashtableGetValue(htParams, "LAYERNAME", Nothing, True)
            iHydroID = HashtableGetInteger(htParams, "NEXTHYDROID", 1)
            sSiteCode = HashtableGetValue(htParams, "SITECODE", Nothing, True)

            pWSFTarget = New AccessWorkspaceFactory
            pWSTarget = pWSFTarget.OpenFromFile(sPath, 0)
            pFWSTarget = pWSTarget
            pFClass = pFWSTarget.OpenFeatureClass(sLayer)
            iHydroIDFld = pFClass.Fields.FindField("HYDROID")
            ' SITECODE holds a field name, and that field's value becomes the key of the returned
            ' map.
            iSiteCodeFld = pFClass.Fields.FindField(sSiteCode)
            pF = pFCursor.NextFeature
            Do While Not pF Is Nothing
                pTargetFeature = pFClass.CreateFeature
                bCopy = ApConfigAO.CopyFeature(pF, pTargetFeature, sError)
                ' A failed attribute copy only appends to MSG; the feature still gets its HydroID
                ' and is stored.
                If Not bCopy Then
                    sMsg = HashtableGetString(htParams, "MSG", "")
                    sMsg = sMsg + "CopyFeature:" + sError
                    HashtableAddValue(htOut, "MSG", sMsg, False)
                End If
                pTargetFeature.Value(iHydroIDFld) = iHydroID
                sTemp = "" & pTargetFeature.Value(iSiteCodeFld)
                HashtableAddValue(htHTSITECODE2HYDROID, sTemp, iHydroID, False)
                ' With NEXTHYDROID 10 and three source features, the new rows get 10, 11 and 12,
                ' and NEXTHYDROID is written back as 13.
                iHydroID += 1
                pTargetFeature.Store()
                pF = pFCursor.NextFeature
            Loop
            ' These keys are written only after the loop finishes, so after an exception the table
            ' keeps its incoming NEXTHYDROID and gains only the extended MSG.
            HashtableAddValue(htOut, "HTSITECODE2HYDROID", htHTSITECODE2HYDROID, True)
            HashtableAddValue(htOut, "NEXTHYDROID", iHydroID, True)


            Return htOut
        Catch ex As Exception
            sMsg = HashtableGetString(htOut, "MSG", "")
            sMsg = sMsg + " CopyFeatures: " + ex.Message + "," + ex.StackTrace
            HashtableAddValue(htOut, "MSG", sMsg, False)
            Return htOut
        Finally
            If Not pWSTarget Is Nothing Then pWSTarget = Nothing
        End Try

    End Function


End Class
