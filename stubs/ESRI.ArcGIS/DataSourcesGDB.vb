' STAND-IN for the ArcGIS personal geodatabase (ESRI.ArcGIS.DataSourcesGDB), which can't be had here.
' A personal geodatabase is an XML file at its path, in this plain form:
'   <Workspace>
'     <FeatureClass Name="NWIS_DailyValue">
'       <Field Name="SITECODE" Type="esriFieldTypeString" />
'       <Row OBJECTID="1" SHAPE="0 0" SITECODE="01" />
'     </FeatureClass>
'     <Table Name="Sites"> ... </Table>
'   </Workspace>
' OBJECTID (and SHAPE, "X Y", in a feature class) are implied; a missing attribute is a null value.
Imports System.Globalization
Imports System.Xml.Linq
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.DataSourcesGDB

    Public Class AccessWorkspaceFactory
        Implements IWorkspaceFactory

        ''' <summary>Loads the personal geodatabase at fileName; a stored row is written back to it.</summary>
        Public Function OpenFromFile(ByVal fileName As String, ByVal hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            ' hWnd is ignored here, while ArcGIS uses it as the parent window of any dialog the
            ' factory shows. A missing or unreadable file fails with XDocument.Load's exception,
            ' not the COMException ArcGIS raises.
            Return PersonalGeodatabaseFile.Read(fileName)
        End Function
    End Class

    Friend Module PersonalGeodatabaseFile

        Function Read(ByVal fileName As String) As Workspace
            Dim ws As New Workspace
            For Each el As XElement In XDocument.Load(fileName).Root.Elements
                Dim fields = el.Elements("Field").Select(Function(f) CType(New Field(f.@Name, CType([Enum].Parse(GetType(esriFieldType), f.@Type), esriFieldType)), IField)).ToArray
                Dim t As Table = ws.Add(If(el.Name = "FeatureClass", New FeatureClass(el.@Name, fields), New Table(el.@Name, fields)))
                For Each r As XElement In el.Elements("Row")
                    Dim oid As Integer = CInt(r.@OBJECTID)
                    Dim row As Row = If(TypeOf t Is FeatureClass, New Feature(CType(t, FeatureClass), oid), New Row(t, oid))
                    For i As Integer = 1 To t.Fields.FieldCount - 1
                        Dim fld As IField = t.Fields.Field(i)
                        Dim s As String = r.Attribute(fld.Name)?.Value
                        If s Is Nothing Then Continue For
                        Select Case fld.Type
                            Case esriFieldType.esriFieldTypeGeometry
                                Dim xy() As String = s.Split(" "c)
                                row.Value(i) = New PointClass With {.X = Double.Parse(xy(0), CultureInfo.InvariantCulture), .Y = Double.Parse(xy(1), CultureInfo.InvariantCulture)}
                            Case esriFieldType.esriFieldTypeBlob
                                row.Value(i) = Convert.FromBase64String(s)
                            Case Else
                                row.Value(i) = s
                        End Select
                    Next
                    t.Rows.Add(row)
                    t.NextOID = Math.Max(t.NextOID, oid + 1)
                Next
            Next
            ws.FileName = fileName
            Return ws
        End Function

        Sub Write(ByVal ws As Workspace, ByVal fileName As String)
            Dim root As New XElement("Workspace")
            For Each t As Table In ws.Tables.Values
                Dim first As Integer = If(TypeOf t Is FeatureClass, 2, 1)
                Dim el As New XElement(If(TypeOf t Is FeatureClass, "FeatureClass", "Table"), New XAttribute("Name", t.Name))
                For i As Integer = first To t.Fields.FieldCount - 1
                    el.Add(New XElement("Field", New XAttribute("Name", t.Fields.Field(i).Name), New XAttribute("Type", t.Fields.Field(i).Type.ToString)))
                Next
                For Each row As Row In t.Rows
                    Dim r As New XElement("Row")
                    For i As Integer = 0 To t.Fields.FieldCount - 1
                        Dim v As Object = row.Value(i)
                        ' Raster values are left out on saving, so they do not come back on a
                        ' reload, unlike a real geodatabase.
                        If IsDBNull(v) OrElse t.Fields.Field(i).Type = esriFieldType.esriFieldTypeRaster Then Continue For
                        If TypeOf v Is IPoint Then
                            v = String.Format(CultureInfo.InvariantCulture, "{0} {1}", CType(v, IPoint).X, CType(v, IPoint).Y)
                        ElseIf TypeOf v Is Byte() Then
                            v = Convert.ToBase64String(CType(v, Byte()))
                        ElseIf TypeOf v Is Date Then
                            v = CDate(v).ToString("o")
                        End If
                        r.Add(New XAttribute(t.Fields.Field(i).Name, Convert.ToString(v, CultureInfo.InvariantCulture)))
                    Next
                    el.Add(r)
                Next
                root.Add(el)
            Next
            root.Save(fileName)
        End Sub
    End Module

End Namespace
