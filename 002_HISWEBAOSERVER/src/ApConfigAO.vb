' Copies attribute values and point geometry from one geodatabase row to another, and strips
' dotted prefixes from names. CopyFeature matches source fields by name in the target, then
' rebuilds the target's point shape and stores it; callers check the Boolean result and read
' errors from sMsg.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase

Public Class ApConfigAO
    Inherits ValnoRio.ApConfigG

    ''' <summary>
    ''' Copy values for nonreadonly fields. If fields have subtype codevalues, old values for coded fields are copied, giving invalid subtype value error.
    '''  Not to carry 1nd or 3rd party codes.
    ''' </summary>
    Public Shared Function CopyFeature(ByVal pRowFrom As IRow, ByVal pRowTo As IRow, ByRef sMsg As String) As Boolean
        Dim bStatus As Boolean = True
        Dim lTime_s As Int64 = Date.Now.Ticks
        Dim bCopy As Boolean = True
        Try
            Dim iFieldCount As Integer = pRowFrom.Fields.FieldCount
            Dim iFrom, iTo As Integer
            For iFrom = 0 To iFieldCount - 1
                Dim pField As IField = pRowFrom.Fields.Field(iFrom)
                Dim iFieldType As esriFieldType = pField.Type

                ' These field types are never copied, so those target columns keep whatever the
                ' new row already holds; geometry is set separately below.
                If (iFieldType = esriFieldType.esriFieldTypeBlob) _
                    Or (iFieldType = esriFieldType.esriFieldTypeDate) _
                    Or (iFieldType = esriFieldType.esriFieldTypeGeometry) _
                    Or (iFieldType = esriFieldType.esriFieldTypeGlobalID) _
                    Or (iFieldType = esriFieldType.esriFieldTypeGUID) _
                    Or (iFieldType = esriFieldType.esriFieldTypeRaster) _
                    Then
                    bCopy = False
                Else
                    bCopy = True
                End If

                If bCopy Then
                    iTo = pRowTo.Fields.FindField(pField.Name)
                    ' FindField gives -1 when the target has no field of that name, so such fields
                    ' are skipped.
                    If iTo >= 0 Then
                        Try
                            ' A value the target rejects is ignored, so the remaining fields still
                            ' copy.
                            pRowTo.Value(iTo) = pRowFrom.Value(iFrom)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next iFrom

            If TypeOf (pRowFrom) Is IFeature And TypeOf (pRowTo) Is IFeature Then
                Dim pFeatureFrom As IFeature = pRowFrom
                ' The source shape must be a point; other geometry fails this cast and returns
                ' False through the catch. The new Point gives the target its own geometry object.
                Dim pPoint As IPoint = pFeatureFrom.Shape
                Dim pPoint2 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint2.X = pPoint.X
                pPoint2.Y = pPoint.Y
                Dim pFeatureTo As IFeature = pRowTo
                pFeatureTo.Shape = pPoint2
                pFeatureTo.Store()
            End If

            Return True
        Catch ex As Exception
            sMsg = "CopyFeature:" + ex.Message + ", " + ex.StackTrace
            Return False
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Returns the text after the last dot, so "db.owner.Sites" gives "Sites"; a name without dots
    ''' comes back whole.
    ''' </summary>
    Public Shared Function GetBaseName(ByVal sName As String) As String
        Try
            Dim sSplit() As String = sName.Split(".")
            Return sSplit(sSplit.Length - 1)
        Catch ex As Exception
            Return sName
        End Try

    End Function
End Class
