Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ValnoRio.ValnoRio

' The README's example for the three parts:
'   Example.exe                                  part 001: a table of sites copied into point features
'   Example.exe dotest PATH                      part 002, as a COM client: HISWEBAOOp.DoTest(PATH)
'   Example.exe copy SOURCE LAYER TARGET LAYER SITECODEFIELD [NEXTHYDROID]
'                                                part 002: HISWEBAOOp.CopyFeatures between two files
'   Example.exe settings-save SERVER DATABASE USER PASSWORD
'   Example.exe settings-load                    part 003: save, then load and test, the connection
'   Example.exe cv OPERATION                     part 003: one list from the CV web service
Module Program
    Sub Main(ByVal args() As String)
        ' With no argument, the empty string falls through to Case Else, which is the in-memory
        ' CopyTable2FC demo.
        Select Case If(args.Length > 0, args(0), "")
            Case "dotest"
                Dim op As Object = CreateObject("HISWEBAOSERVER.HISWEBAOOp")
                Console.WriteLine(op.DoTest(args(1)))
            Case "copy"
                ' args(1) is the source personal geodatabase file. The IWorkspace from
                ' OpenFromFile is converted to IFeatureWorkspace so that layer args(2) can be
                ' opened.
                Dim source As IFeatureWorkspace = New AccessWorkspaceFactory().OpenFromFile(args(1), 0)
                ' ht is both the parameter list and the reply. TARGETWORKSPACE is the target file,
                ' LAYERNAME the target layer and SITECODE the site code field; after CopyFeatures,
                ' its results are read back from ht.
                Dim ht As New Hashtable From {{"TARGETWORKSPACE", args(3)}, {"LAYERNAME", args(4)}, {"SITECODE", args(5)}}
                ' NEXTHYDROID is set only when it is given; CInt throws on text that is not a
                ' number, such as "abc".
                If args.Length > 6 Then ht("NEXTHYDROID") = CInt(args(6))
                Dim op As Object = CreateObject("HISWEBAOSERVER.HISWEBAOOp")
                op.CopyFeatures(source.OpenFeatureClass(args(2)).Search(Nothing, False), ht)
                Console.WriteLine("NEXTHYDROID=" & ht("NEXTHYDROID") & " MSG=" & ht("MSG"))
                ' If() supplies an empty Hashtable when no site map came back, so the loop then
                ' prints nothing.
                For Each site As DictionaryEntry In If(ht("HTSITECODE2HYDROID"), New Hashtable)
                    Console.WriteLine("site " & site.Key & " -> HydroID " & site.Value)
                Next
            Case "settings-save"
                ' 15 is the timeout and False means not trusted, so the user name and password
                ' given here are used.
                MineLio.g_CurrConnSettings = New MineLio.clsConnectionSettings(args(1), args(2), 15, False, args(3), args(4))
                Console.WriteLine("WriteSettings: " & MineLio.WriteSettings())
            Case "settings-load"
                ' Concatenation runs left to right, so GetSettings is called before
                ' g_CurrConnSettings is read; if that is still Nothing then, the property read
                ' throws.
                Console.WriteLine("GetSettings: " & MineLio.GetSettings() & " server=" & MineLio.g_CurrConnSettings.ServerAddress & " database=" & MineLio.g_CurrConnSettings.DBName)
            Case "cv"
                Console.WriteLine(CallByName(New MineLio.wrCVUpdate.ODMCVService(), args(1), CallType.Method))
            Case Else
                ' The table puts OBJECTID first, so the fields are OBJECTID at 0, SITECODE at 1,
                ' LON at 2 and LAT at 3.
                Dim sites As New Table("Sites", New Field("SITECODE", esriFieldType.esriFieldTypeString), New Field("LON", esriFieldType.esriFieldTypeDouble), New Field("LAT", esriFieldType.esriFieldTypeDouble))
                For Each s As Object() In {New Object() {"08158000", -97.69, 30.24}, New Object() {"08158700", -97.86, 30.2}}
                    Dim row As IRow = sites.CreateRow()
                    For i As Integer = 0 To 2
                        ' i + 1 skips the read-only OBJECTID, so s(0), s(1) and s(2) land in
                        ' SITECODE, LON and LAT; writing index 0 would throw.
                        row.Value(i + 1) = s(i)
                    Next
                    row.Store()
                Next
                ' The fields here are OBJECTID at 0, SHAPE at 1 and SITECODE at 2, which is why
                ' the loop below reads Value(2).
                Dim points As IFeatureClass = New FeatureClass("SitePoints", New Field("SITECODE", esriFieldType.esriFieldTypeString))
                Console.WriteLine("CopyTable2FC copied " & ApSConfig.CopyTable2FC(points, sites, True, "LON", "LAT", Nothing) & " rows")
                Dim cursor As IFeatureCursor = points.Search(Nothing, False)
                Dim f As IFeature = cursor.NextFeature
                While f IsNot Nothing
                    Dim p As ESRI.ArcGIS.Geometry.IPoint = f.Shape
                    Console.WriteLine("  feature " & f.OID & ": " & f.Value(2) & " at " & p.X & ", " & p.Y)
                    f = cursor.NextFeature
                End While
        End Select
    End Sub
End Module
