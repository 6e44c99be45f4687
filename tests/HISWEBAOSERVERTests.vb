Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

''' <summary>Part 002 (HISWEBAOSERVER), called as its COM clients do: DoTest and CopyFeatures.</summary>
Public Class HISWEBAOSERVERTests

    Private Shared Function NewTarget() As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".mdb")
        IO.File.WriteAllText(file, "<Workspace><FeatureClass Name=""Sites"">" &
            "<Field Name=""SITECODE"" Type=""esriFieldTypeString"" /><Field Name=""HYDROID"" Type=""esriFieldTypeInteger"" />" &
            "<Field Name=""OBS"" Type=""esriFieldTypeDate"" /><Field Name=""GID"" Type=""esriFieldTypeGUID"" /><Field Name=""NAME"" Type=""esriFieldTypeString"" />" &
            "</FeatureClass></Workspace>")
        Return file
    End Function

    ''' <summary>Gauges A, B, C (OIDs 11-13) at (1,10), (2,20), (3,30); those in shapeless get no point.</summary>
    Private Shared Function Gauges(ParamArray shapeless() As String) As IFeatureCursor
        Dim fc As New FeatureClass("Gauges", New Field("SITECODE", esriFieldType.esriFieldTypeString), New Field("HYDROID", esriFieldType.esriFieldTypeInteger),
                                   New Field("OBS", esriFieldType.esriFieldTypeDate), New Field("GID", esriFieldType.esriFieldTypeGUID), New Field("NAME", esriFieldType.esriFieldTypeString))
        For i As Integer = 1 To 10
            fc.CreateFeature()
        Next
        For i As Integer = 1 To 3
            Dim f As IFeature = fc.CreateFeature()
            f.Value(2) = ChrW(64 + i) : f.Value(3) = 99 : f.Value(4) = Now : f.Value(5) = Guid.NewGuid.ToString("B") : f.Value(6) = "Gauge " & i
            If Not shapeless.Contains(CStr(f.Value(2))) Then f.Shape = New PointClass With {.X = i, .Y = 10 * i}
            f.Store()
        Next
        Return CType(fc, IFeatureClass).Search(Nothing, False)
    End Function

    Private Shared Function Rows(ByVal file As String) As List(Of IFeature)
        Dim fc As IFeatureClass = CType(New AccessWorkspaceFactory().OpenFromFile(file, 0), IFeatureWorkspace).OpenFeatureClass("Sites")
        Dim cursor As IFeatureCursor = fc.Search(Nothing, False)
        Dim found As New List(Of IFeature)
        Dim f As IFeature = cursor.NextFeature
        While f IsNot Nothing
            found.Add(f)
            f = cursor.NextFeature
        End While
        Return found
    End Function

    <Fact>
    Public Sub DoTestAddsAPointToTheGeodatabaseAndEchoesOtherInput()
        File.WriteAllText(Path.Combine(Environment.CurrentDirectory, "HIS.MDB"), "<Workspace><FeatureClass Name=""NWIS_DailyValue"" /></Workspace>")
        Dim op As Object = CreateObject("HISWEBAOSERVER.HISWEBAOOp")
        Assert.Equal("1", op.DoTest("his.mdb"))
        Assert.Equal("2", op.DoTest("His.Mdb"))
        Dim fc As IFeatureClass = CType(New AccessWorkspaceFactory().OpenFromFile("HIS.MDB", 0), IFeatureWorkspace).OpenFeatureClass("NWIS_DailyValue")
        Dim cursor As IFeatureCursor = fc.Search(Nothing, False)
        cursor.NextFeature()
        Dim added As IFeature = cursor.NextFeature
        Assert.Equal(2, added.OID)
        Assert.Equal(0.0, CType(added.Shape, IPoint).X)
        Assert.Equal(0.0, CType(added.Shape, IPoint).Y)

        Assert.Equal("HELLO", op.DoTest("hello"))
        Assert.Contains("FileNotFoundException", op.DoTest("missing.mdb"))
    End Sub

    <Fact>
    Public Sub CopyFeaturesNumbersHydroIDsIntoTheCallersHashtable()
        Dim target As String = NewTarget()
        Dim ht As New Hashtable From {{"TARGETWORKSPACE", target}, {"LAYERNAME", "Sites"}, {"SITECODE", "SITECODE"}, {"NEXTHYDROID", 5}}
        Dim op As Object = CreateObject("HISWEBAOSERVER.HISWEBAOOp")
        Assert.Same(ht, op.CopyFeatures(Gauges(), ht))
        Assert.Equal(8, ht("NEXTHYDROID"))
        Assert.False(ht.ContainsKey("MSG"))
        Dim sites As Hashtable = CType(ht("HTSITECODE2HYDROID"), Hashtable)
        Assert.Equal({5, 6, 7}, {"A", "B", "C"}.Select(Function(s) CInt(sites(s))))

        Dim copied As List(Of IFeature) = Rows(target)
        ' The target numbers its own OBJECTIDs; the write of the source's is ignored.
        Assert.Equal({1, 2, 3}, copied.Select(Function(f) f.OID))
        Assert.Equal({5, 6, 7}, copied.Select(Function(f) CInt(f.Value(3))))
        Assert.Equal("B", copied(1).Value(2))
        Assert.Equal("Gauge 2", copied(1).Value(6))
        Assert.Equal(20.0, CType(copied(1).Shape, IPoint).Y)
        ' Dates and GUIDs are never carried over.
        Assert.Equal(DBNull.Value, copied(1).Value(4))
        Assert.Equal(DBNull.Value, copied(1).Value(5))
    End Sub

    <Fact>
    Public Sub CopyFeaturesGathersErrorsInMSG()
        ' A feature without a point fails CopyFeature, yet still gets its HydroID and is stored.
        Dim target As String = NewTarget()
        Dim ht As New Hashtable From {{"TARGETWORKSPACE", target}, {"LAYERNAME", "Sites"}, {"SITECODE", "SITECODE"}}
        Dim op As Object = CreateObject("HISWEBAOSERVER.HISWEBAOOp")
        op.CopyFeatures(Gauges("A", "C"), ht)
        Assert.Equal(4, ht("NEXTHYDROID"))
        Assert.Equal(2, CStr(ht("MSG")).Split({"CopyFeature:CopyFeature:"}, StringSplitOptions.None).Length - 1)
        Dim copied As List(Of IFeature) = Rows(target)
        Assert.Equal({1, 2, 3}, copied.Select(Function(f) CInt(f.Value(3))))
        Assert.Null(copied(0).Shape)

        ' A missing layer ends the copy before any feature, leaving NEXTHYDROID as it was.
        ht = New Hashtable From {{"TARGETWORKSPACE", target}, {"SITECODE", "SITECODE"}, {"NEXTHYDROID", 5}}
        op.CopyFeatures(Gauges(), ht)
        Assert.StartsWith(" CopyFeatures: ", CStr(ht("MSG")))
        Assert.Equal(5, ht("NEXTHYDROID"))
        Assert.Equal(3, Rows(target).Count)

        ' A missing site-code field stops the loop at the first feature, which CopyFeature stored.
        ht = New Hashtable From {{"TARGETWORKSPACE", target}, {"LAYERNAME", "Sites"}}
        op.CopyFeatures(Gauges(), ht)
        Assert.Contains("CopyFeatures: ", CStr(ht("MSG")))
        Assert.False(ht.ContainsKey("HTSITECODE2HYDROID"))
        Assert.Equal(4, Rows(target).Count)
    End Sub

End Class
