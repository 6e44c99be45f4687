' Runs xUnit facts against the ValnoRio helpers, using tables, feature classes, workspaces, maps
' and web controls built inside the tests themselves. Several facts share the log file that
' ValnoRio writes beside the test assemblies. Those facts count matching lines before and after a
' call and assert on the difference, so earlier runs never disturb them. Sites builds a two-row
' source table that the field-map, map look-up and copy facts all reuse. The getServerPath fact
' copies the assemblies into a temporary site and hosts ASP.NET in another application domain
' through PageHost, which serves ServerPathPage and returns its response text.
Imports System.Runtime.InteropServices
Imports System.Web.UI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ValnoRio.ValnoRio

''' <summary>Part 001 (ValnoRio): field and layer maps, edit sessions, domains, rows, map look-ups, copies, web pages and ApConfigG.</summary>
Public Class ValnoRioTests

    ''' <summary>
    ''' The tests assume ValnoRio appends its log lines to this path.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ValnoRio.log")

    ''' <summary>
    ''' Returns 0 while the log does not exist yet, so a before-count taken in a fresh run is 0 and
    ''' differences still hold. Each call rereads the whole file.
    ''' </summary>
    Private Shared Function LogLines(ByVal text As String) As Integer
        If Not File.Exists(LogFile) Then Return 0
        Return File.ReadAllLines(LogFile).Count(Function(l) l.Contains(text))
    End Function

    ''' <summary>
    ''' The declared fields sit at indexes 1 to 3, as FromIndex 1 for SITECODE confirms below. Row A
    ''' is at (1.5, 2.5); row B has a null X so that copy facts can check a feature stored without a
    ''' shape.
    ''' </summary>
    Private Shared Function Sites() As Table
        Dim t As New Table("OWNER.SITES", New Field("SITECODE", esriFieldType.esriFieldTypeString), New Field("X", esriFieldType.esriFieldTypeDouble), New Field("Y", esriFieldType.esriFieldTypeDouble))
        For Each s As Object() In {New Object() {"A", 1.5, 2.5}, New Object() {"B", DBNull.Value, 4.0}}
            Dim row As IRow = t.CreateRow()
            row.Value(1) = s(0) : row.Value(2) = s(1) : row.Value(3) = s(2)
            row.Store()
        Next
        Return t
    End Function

    <Fact>
    Public Sub FieldMapFindsFieldsAndReadsIndexesFromTwoTables()
        Dim fields As New ApRFields
        fields.add("code", New ApRField("code", "SITECODE", "SiteID"))
        fields.add("x", New ApRField("x"))
        fields.add("x", New ApRField("duplicate"))
        ' Look-ups by from-name and to-name are expected to ignore case and surrounding spaces.
        Assert.Equal("code", fields.getApRFieldByFromName(" sitecode ").TagName)
        Assert.Equal("code", fields.getApRFieldByToName("SITEID").TagName)
        Assert.Equal("x", fields.getApRFieldByTagName("X").FromName)
        Assert.Null(fields.getApRFieldByTagName("none"))

        Dim field As ApRField = fields.getApRFieldByTagName("code")
        ' The from-index is read in the first table and the to-index in the second; SITECODE and
        ' SiteID both resolve to 1.
        field.UpdateIndexes(Sites(), New Table("T", New Field("SiteID", esriFieldType.esriFieldTypeString)))
        Assert.Equal(1, field.FromIndex)
        Assert.Equal(1, field.ToIndex)
        ' toValueDate is expected to trim Value and wrap it in single quotes, while the overload
        ' with an argument quotes that argument instead.
        field.Value = " 2024-01-02 "
        Assert.Equal("'2024-01-02'", field.toValueDate())
        Assert.Equal("'x'", field.toValueDate("x"))
        ' The map's ToString lists each field's properties as Name=value pairs, indexes included
        ' once UpdateIndexes has run.
        Assert.Contains("FromName=SITECODE", fields.ToString)
        Assert.Contains("ToIndex=1", fields.ToString)
    End Sub

    <Fact>
    Public Sub LayerMapFindsLayers()
        Dim layers As New ApRLayers
        layers.add("sites", New ApRLayer("sites", "SRC.SITES", "DST.SITES"))
        layers.add("gauges", New ApRLayer("gauges", ""))
        ' Layer look-ups ignore case and trailing spaces, just like field look-ups.
        Assert.Equal("sites", layers.getApRLayerByFromName("src.sites").TagName)
        Assert.Equal("sites", layers.getApRLayerByToName("DST.SITES ").TagName)
        ' The layer built with an empty second argument is still expected to report its tag as
        ' FromName.
        Assert.Equal("gauges", layers.getApRLayerByTagName("GAUGES").FromName)
        Assert.Null(layers.getApRLayerByFromName("none"))
        Assert.Contains("ToName=DST.SITES", layers.ToString)
        ' A layer without a field map prints its fields as nothing.
        Assert.Contains("Fields= nothing", layers.ToString)
    End Sub

    <Fact>
    Public Sub StopEditingReconcilesWithSelfUntilTheStopSucceeds()
        Dim ws As New Workspace
        Dim other As Workspace = ws.OpenVersion()
        ws.StartEditing(False)
        other.StartEditing(False)
        ' Saving through the second session first moves the version on, which leaves ws behind it.
        other.StopEditing(True)
        ' The version has moved on, so a plain stop fails until a reconcile catches up.
        Assert.False(ApSConfig.TryToStopEditing(ws, True))
        ' A failed TryToStopEditing leaves the session open, so StopEditing can still reconcile
        ' and retry.
        Assert.True(ws.IsBeingEdited)
        ApSConfig.StopEditing(ws, True)
        Assert.False(ws.IsBeingEdited)
    End Sub

    <Fact>
    Public Sub StopEditingGivesUpAfter52FailuresWithoutLoggingItself()
        ' Counting before the call isolates this call's lines from everything already in the
        ' shared log.
        Dim before As Integer = LogLines("ReconcileWithSelf:")
        Dim stopsBefore As Integer = LogLines("StopEditing:")
        ' Not in an edit session: every stop and every reconcile fails (1 stop + 51 reconciles).
        ApSConfig.StopEditing(New Workspace, True)
        ' Fifty-two attempts give one stop plus 51 reconciles; each failed reconcile logs a line,
        ' but StopEditing logs none of its own failed stops.
        Assert.Equal(51, LogLines("ReconcileWithSelf:") - before)
        Assert.Equal(stopsBefore, LogLines("StopEditing:"))
        ' Outside an edit session, ReconcileWithSelf returns False rather than throwing.
        Assert.False(ApSConfig.ReconcileWithSelf(New Workspace))
    End Sub

    ''' <summary>
    ''' Implements only IWorkspaceEdit and no version interface, so the expected log line comes from
    ''' StopEditing's check on the workspace type.
    ''' </summary>
    Private Class EditOnlyWorkspace
        Implements IWorkspaceEdit
        Public Sub StartEditing(ByVal withUndoRedo As Boolean) Implements IWorkspaceEdit.StartEditing
        End Sub
        Public Sub StopEditing(ByVal saveEdits As Boolean) Implements IWorkspaceEdit.StopEditing
        End Sub
        Public Function IsBeingEdited() As Boolean Implements IWorkspaceEdit.IsBeingEdited
            Return True
        End Function
    End Class

    <Fact>
    Public Sub StopEditingLogsWhenTheWorkspaceIsNoVersion()
        Dim before As Integer = LogLines("ERROR StopEditing: n1 ")
        ApSConfig.StopEditing(New EditOnlyWorkspace, True)
        Assert.Equal(before + 1, LogLines("ERROR StopEditing: n1 "))
    End Sub

    Private Shared Function LandUse() As CodedValueDomain
        Dim d As New CodedValueDomain
        d.AddCode(1, "Residential")
        d.AddCode(2, "Commercial")
        Return d
    End Function

    <Fact>
    Public Sub DomainsTurnIntoHashtablesAndLookUps()
        Dim d As CodedValueDomain = LandUse()
        ' Keys are the codes as strings and values are their names.
        Dim ht As Hashtable = ApSConfig.CodedDomain2Hashtable(d)
        Assert.Equal("Residential", ht("1"))
        Assert.Equal("Commercial", ht("2"))
        d.AddCode("1", "Again")
        d.AddCode(3, "Lost")
        ' The second conversion is still expected to hold just two entries, although the domain
        ' has gained a repeated code and a third code.
        Assert.Equal(2, ApSConfig.CodedDomain2Hashtable(d).Count)

        Dim min, max As Long
        ' min and max are written through ByRef: 2.5 comes back as 2 and 10 as 10, and the table
        ' also holds the maximum under K_MAX.
        ht = ApSConfig.RangeDomain2Hashtable(New RangeDomain(2.5, 10), min, max)
        Assert.Equal(2L, min)
        Assert.Equal(10L, max)
        Assert.Equal(10L, ht(ApSConfig.K_MAX))

        ' Name-to-code matching trims and ignores case, and an unknown name is returned as given.
        ' A range domain passes the text straight through.
        Assert.Equal("1", ApSConfig.GetDomainValue(d, " residential "))
        Assert.Equal("Unknown", ApSConfig.GetDomainValue(d, "Unknown"))
        Assert.Equal("Residential", ApSConfig.GetDomainValue(New RangeDomain(0, 1), "Residential"))
        ' Code-to-name matching trims the code, and an unknown code comes back unchanged.
        Assert.Equal("Commercial", ApSConfig.GetDomainName(d, " 2"))
        Assert.Equal("9", ApSConfig.GetDomainName(d, "9"))
    End Sub

    <Fact>
    Public Sub SetRowValueWritesTextIntoTypedFields()
        Dim t As New Table("T", New Field("NAME", esriFieldType.esriFieldTypeString), New Field("LANDUSE", esriFieldType.esriFieldTypeInteger, LandUse()),
                           New Field("FLOW", esriFieldType.esriFieldTypeDouble), New Field("SMALL", esriFieldType.esriFieldTypeSmallInteger), New Field("WHEN", esriFieldType.esriFieldTypeDate))
        Dim row As IRow = t.CreateRow()
        Assert.True(ApSConfig.SetRowValue(row, "name", "Onion Creek"))
        ' The coded domain on LANDUSE turns the name commercial into its code 2 before it is
        ' stored.
        Assert.True(ApSConfig.SetRowValue(row, "LANDUSE", "commercial", False))
        Assert.True(ApSConfig.SetRowValue(row, "FLOW", "12.5"))
        Assert.True(ApSConfig.SetRowValue(row, "WHEN", "2024-03-01"))
        Assert.Equal("Onion Creek", row.Value(1))
        Assert.Equal(2, row.Value(2))
        Assert.Equal(12.5, row.Value(3))
        Assert.Equal(New Date(2024, 3, 1), row.Value(5))

        ' Skipped: non-numeric text, a blank date, a missing field; logged: a value out of range.
        Dim logged As Integer = LogLines("SetRowValue")
        Assert.True(ApSConfig.SetRowValue(row, "FLOW", "high"))
        Assert.True(ApSConfig.SetRowValue(row, "WHEN", "  "))
        Assert.True(ApSConfig.SetRowValue(row, "NOFIELD", "1"))
        ' 40000 exceeds the SmallInteger range of -32768 to 32767, so the value is logged and not
        ' written; row.Value(4) stays null.
        Assert.True(ApSConfig.SetRowValue(row, "SMALL", "40000"))
        Assert.Equal(12.5, row.Value(3))
        Assert.Equal(New Date(2024, 3, 1), row.Value(5))
        Assert.Equal(DBNull.Value, row.Value(4))
        Assert.Equal(logged + 1, LogLines("SetRowValue"))
        ' Skipped and failed values still return True; only a missing row gives False.
        Assert.False(ApSConfig.SetRowValue(Nothing, "NAME", "x"))
    End Sub

    <Fact>
    Public Sub Try2OpenGivesNothingWhenMissing()
        Dim ws As New Workspace
        ws.Add(New FeatureClass("Gauges"))
        ws.Add(New Table("Sites"))
        ' Names match without regard to case. Opening a table as a feature class gives Nothing
        ' instead of an exception.
        Assert.NotNull(ApSConfig.Try2OpenFeatureClass(ws, "gauges"))
        Assert.NotNull(ApSConfig.Try2OpenTable(ws, "Sites"))
        Assert.Null(ApSConfig.Try2OpenFeatureClass(ws, "Sites"))
        Assert.Null(ApSConfig.Try2OpenTable(ws, "Rivers"))
    End Sub

    <Fact>
    Public Sub MapLookUpsFlattenGroupLayersAndMatchDataSetNames()
        Dim streams As New FeatureLayer With {.Name = "Streams", .FeatureClass = New FeatureClass("HYDRO.RIVERS")}
        Dim broken As New FeatureLayer With {.Name = "Broken"}
        Dim inner As New GroupLayer With {.Name = "Inner"}
        inner.Add(New FeatureLayer With {.Name = "Wells", .FeatureClass = New FeatureClass("WELLS")})
        Dim outer As New GroupLayer With {.Name = "Outer"}
        outer.Add(inner)
        outer.Add(broken)
        outer.Add(streams)
        Dim map As New Map
        map.AddLayer(New FeatureLayer With {.Name = "Gauges", .FeatureClass = New FeatureClass("GAUGES")})
        ' The tree is Gauges, then Outer holding Inner (with Wells), Broken and Streams, plus one
        ' standalone table.
        map.AddLayer(outer)
        map.AddTable(Sites())

        ' Flattening drops group layers, and it drops Broken because that layer has no feature
        ' class.
        Assert.Equal({"Gauges", "Wells", "Streams"}, ApSConfig.getLayersInMap(map).Cast(Of ILayer).Select(Function(l) l.Name))
        ' With True only top-level layers come back, and group layers are kept.
        Assert.Equal({"Gauges", "Outer"}, ApSConfig.getLayersInMap(map, True).Cast(Of ILayer).Select(Function(l) l.Name))
        Dim found As New ArrayList
        ' The return is the number of layers added from outer's subtree, Wells and Streams.
        Assert.Equal(2, ApSConfig.getLayersInGroupLayer(outer, found))

        Assert.Same(streams, ApSConfig.GetLayerByName(map, " streams "))
        Assert.Null(ApSConfig.GetLayerByName(map, "rivers"))
        ' With True the name may also match the layer's dataset name, either bare or with its
        ' owner prefix.
        Assert.Same(streams, ApSConfig.GetLayerByName(map, "rivers", True))
        Assert.Same(streams, ApSConfig.GetLayerByName(map, "hydro.rivers", True))

        ' Standalone tables match by base name or full qualified name in any case; gauges is a
        ' layer, not a table.
        Assert.NotNull(ApSConfig.getTableByName(map, "sites"))
        Assert.NotNull(ApSConfig.getTableByName(map, "Owner.Sites"))
        Assert.Null(ApSConfig.getTableByName(map, "gauges"))
        Assert.Equal("PARCELS", ApSConfig.GetBaseName("DB.OWNER.PARCELS"))
        ' Takes the text after the last dot, so a trailing dot gives an empty string.
        Assert.Equal("", ApSConfig.GetBaseName("PARCELS."))
    End Sub

    <Fact>
    Public Sub CopyTable2FCDeletesFirstAndTurnsXYIntoPoints()
        Dim fc As New FeatureClass("SitePoints", New Field("SITECODE", esriFieldType.esriFieldTypeString), New Field("X", esriFieldType.esriFieldTypeDouble))
        ' One existing feature lets the first copy prove that True deletes before copying.
        fc.CreateFeature().Store()
        ' Fields are matched by name and the target has no Y field; Y only builds the point. The
        ' return is the number of rows copied.
        Assert.Equal(2, ApSConfig.CopyTable2FC(fc, Sites(), True, "X", "Y", Nothing))
        Dim table As ITable = fc
        Assert.Equal(2, table.RowCount(Nothing))
        Dim cursor As IFeatureCursor = CType(fc, IFeatureClass).Search(Nothing, False)
        Dim a As IFeature = cursor.NextFeature
        Dim b As IFeature = cursor.NextFeature
        Assert.Equal("A", a.Value(2))
        Assert.Equal(1.5, a.Value(3))
        Assert.Equal(2.5, CType(a.Shape, IPoint).Y)
        ' A null X leaves the feature without a shape; it is still stored.
        Assert.Equal("B", b.Value(2))
        Assert.Null(b.Shape)

        ' With False the rows are appended: 2 + 2 = 4.
        Assert.Equal(2, ApSConfig.CopyTable2FC(fc, Sites(), False, "X", "Y", Nothing))
        Assert.Equal(4, table.RowCount(Nothing))
        ' A missing source table gives -1.
        Assert.Equal(-1, ApSConfig.CopyTable2FC(fc, Nothing, False, "X", "Y", Nothing))
    End Sub

    <Fact>
    Public Sub CopyCursor2FCCountsRowsReadAndReleasesTheCursor()
        Dim fc As New FeatureClass("SitePoints", New Field("SITECODE", esriFieldType.esriFieldTypeString))
        Dim cursor As ICursor = Sites().Search(Nothing, False)
        ' The target has no X field, yet the X and Y columns of the cursor still build the shapes.
        Assert.Equal(2, ApSConfig.CopyCursor2FC(fc, cursor, 0, "X", "Y", Nothing))
        Assert.Equal(2, CType(fc, ITable).RowCount(Nothing))
        Assert.Equal(1.5, CType(CType(fc, IFeatureClass).Search(Nothing, False).NextFeature.Shape, IPoint).X)
    End Sub

    <Fact>
    Public Sub GetDBReaderGivesNothingWithoutAnOleDbProvider()
        ' The expected result is Nothing rather than an exception.
        Assert.Null(ApSConfig.getDBReader("SELECT * FROM Sites", ApSConfig.ACCESS_CONNECTION_HEADER & "sites.mdb"))
    End Sub

    <Fact>
    Public Sub ShowMsgWEBWritesIntoALabelOrTextBox()
        Dim page As New Page
        Dim label As New WebControls.Label With {.ID = "lblMSG", .Text = "old"}
        Dim box As New WebControls.TextBox With {.ID = "txtOut"}
        page.Controls.Add(label)
        page.Controls.Add(box)
        ' The default target is lblMSG and its old text is replaced.
        ApSConfig.ShowMsgWEB(page, "saved")
        Assert.Equal("saved", label.Text)
        ' True appends on a new line, and a start tick adds the elapsed seconds with three
        ' decimals.
        ApSConfig.ShowMsgWEB(page, "again", Now.Ticks, "lblMSG", True)
        Assert.Matches("^saved\r\nagain ds=\d+[.,]\d{3}s$", label.Text)
        ApSConfig.ShowMsgWEB(page, "boxed", -1, "txtOut")
        Assert.Equal("boxed", box.Text)
        ' A missing control or a missing page should pass without an exception.
        ApSConfig.ShowMsgWEB(page, "nowhere", -1, "missing")
        ApSConfig.ShowMsgWEB(Nothing, "nothing")
    End Sub

    <Fact>
    Public Sub GetServerPathReadsTheCurrentRequest()
        ' A unique temporary folder keeps runs apart; the site folder is served under the virtual
        ' path /maps.
        Dim site As String = Path.Combine(Path.GetTempPath(), "valnorio-site-" & Guid.NewGuid.ToString("N"), "maps")
        Directory.CreateDirectory(Path.Combine(site, "bin"))
        ' ASP.NET loads the page class from the site's bin folder, so the assemblies are copied
        ' there.
        For Each dll As String In {"Tests.dll", "ValnoRioValnoRio.dll", "ESRI.ArcGIS.dll"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, dll), Path.Combine(site, "bin", dll))
        Next
        File.WriteAllText(Path.Combine(site, "Page.aspx"), "<%@ Page Inherits=""Tests.ServerPathPage"" %>")
        Dim host As PageHost = CType(Web.Hosting.ApplicationHost.CreateApplicationHost(GetType(PageHost), "/maps", site & "/"), PageHost)
        ' Expected result: URL with machine name and virtual path, physical folder with a trailing
        ' slash, and page name, joined by bars.
        Assert.Equal("http://" & Environment.MachineName & "/maps/|" & site & "/|Page.aspx", host.Request("Page.aspx"))
    End Sub

    <Fact>
    Public Sub ApConfigGLogsTimesAndReadsParameterHashtables()
        ' A GUID marker picks this run's two lines out of the shared log.
        Dim marker As String = "ApConfigG " & Guid.NewGuid.ToString
        ValnoRio.ApConfigG.write2Log(marker)
        ValnoRio.ApConfigG.write2Log(marker, True)
        Dim lines() As String = File.ReadAllLines(LogFile).Where(Function(l) l.Contains(marker)).ToArray
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3} ApConfigG ", lines(0))
        ' Passing True marks the second line as ERROR.
        Assert.EndsWith(" ERROR " & marker, lines(1))
        ' Elapsed time from a tick two seconds back is given in seconds with three decimals.
        Assert.Matches("^2[.,]\d{3}s$", ValnoRio.ApConfigG.getDSMsg(Now.Ticks - 2 * TimeSpan.TicksPerSecond))

        Dim ht As New Hashtable From {{"LayerName", "Gauges"}, {"NEXTHYDROID", "12"}, {"BAD", "x"}}
        ' True matches keys without regard to case; False needs an exact key.
        Assert.Equal("Gauges", ValnoRio.ApConfigG.HashtableGetValue(ht, "LAYERNAME", Nothing, True))
        Assert.Null(ValnoRio.ApConfigG.HashtableGetValue(ht, "LAYERNAME", Nothing, False))
        Assert.Equal("none", ValnoRio.ApConfigG.HashtableGetString(ht, "MSG", "none"))
        Assert.Equal(12, ValnoRio.ApConfigG.HashtableGetInteger(ht, "NEXTHYDROID", 1))
        ' Non-numeric and missing values both fall back to the given default.
        Assert.Equal(1, ValnoRio.ApConfigG.HashtableGetInteger(ht, "BAD", 1))
        Assert.Equal(1, ValnoRio.ApConfigG.HashtableGetInteger(ht, "MISSING", 1))
        ' True replaces any key that matches without case, so LayerName is removed; False leaves
        ' the existing NEXTHYDROID value 12 untouched.
        ValnoRio.ApConfigG.HashtableAddValue(ht, "layername", "Wells", True)
        ValnoRio.ApConfigG.HashtableAddValue(ht, "nexthydroid", 13, False)
        Assert.Equal("Wells", ht("layername"))
        Assert.False(ht.ContainsKey("LayerName"))
        Assert.Equal("12", ht("NEXTHYDROID"))
    End Sub

End Class

''' <summary>The page of the getServerPath test's one-page site: it shows what getServerPath gives for its request.</summary>
Public Class ServerPathPage
    Inherits Page
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim localDir As String = ""
        Dim pageName As String = ""
        ' localDir and pageName come back through ByRef parameters; the bar-joined response is
        ' what the test compares.
        Dim url As String = ApSConfig.getServerPath(Me, localDir, pageName)
        Response.Write(url & "|" & localDir & "|" & pageName)
    End Sub
End Class

''' <summary>Mono's ASP.NET runtime, hosted in its own application domain over the getServerPath test's one-page site.</summary>
Public Class PageHost
    Inherits MarshalByRefObject
    ''' <summary>
    ''' PageHost derives from MarshalByRefObject, so the test calls this through a proxy and only
    ''' the response string crosses back.
    ''' </summary>
    Public Function Request(ByVal page As String) As String
        Using output As New StringWriter
            Web.HttpRuntime.ProcessRequest(New Web.Hosting.SimpleWorkerRequest(page, "", output))
            Return output.ToString
        End Using
    End Function
End Class
