' Fills an export object from a PreAccountingClass using the purchase field map chosen in
' SystemSetting. TranslatePurchaseFields stores both objects in shared fields, reads the map id,
' loads that FieldMapTemplate's XML and calls TranslateField for each mapped element.
' TranslateField then copies one value across by reflection. Because the two objects live in
' shared fields, TranslateField relies on TranslatePurchaseFields having set them first.
Imports Braletix.Library.DAL.FieldMapTemplate
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL.Exporting

    Public Class Purchase

        Private Shared m_PurchaseExportClass As Object
        Private Shared m_PurchasePreClass As PreAccountingClass

        ''' <summary>
        ''' Finds the export property whose name equals the outer element's name, then reads the
        ''' PreAccountingClass property named by the inner element and assigns its value. Names must
        ''' match exactly, including case. An unknown name on either side is skipped silently, and a
        ''' type mismatch in SetValue is logged and swallowed.
        ''' </summary>
        Private Shared Sub TranslateField(externalField As Xml.XmlNode, internalField As Xml.XmlNode)
            Try

                If m_PurchaseExportClass IsNot Nothing Then

                    Dim PropiedadInfo = (m_PurchaseExportClass.GetType).GetProperties
                    If PropiedadInfo IsNot Nothing Then

                        For Each field As Reflection.PropertyInfo In PropiedadInfo
                            If field.Name = externalField.Name Then
                                Dim PropiedadInfoIn = m_PurchasePreClass.GetType.GetProperty(internalField.Name)
                                If PropiedadInfoIn IsNot Nothing Then
                                    ' Reading the getter here is what triggers any database lookup
                                    ' inside that PreAccountingClass property.
                                    field.SetValue(m_PurchaseExportClass, PropiedadInfoIn.GetValue(m_PurchasePreClass, Nothing), Nothing)
                                End If

                            End If

                        Next
                    End If

                End If
            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try
        End Sub


        ''' <summary>
        ''' Any failure, from the settings query to malformed XML in LoadXml, is logged under the
        ''' method name and leaves the export object partly filled or not filled at all.
        ''' </summary>
        Public Shared Sub TranslatePurchaseFields(ByRef purchaseExportClass As Object, ByRef purchasePreClass As PreAccountingClass)

            Try
                m_PurchaseExportClass = purchaseExportClass
                m_PurchasePreClass = purchasePreClass

                Dim purchaseFieldsMap As Integer = 0
                ' isnull turns a missing setting into 0; a value of 0, or no SystemSetting row at
                ' all, means no mapping is applied.
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isnull(PurchasesFieldMap,0) as PurchasesFieldMap from SystemSetting", Nothing)
                If ds.Tables.Item(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(ds.Tables.Item(0).Rows(0).Item("PurchasesFieldMap")) Then
                    purchaseFieldsMap = CInt(ds.Tables.Item(0).Rows(0).Item("PurchasesFieldMap").ToString())
                End If
                If purchaseFieldsMap > 0 Then
                    Dim template As FieldMapTemplate = SelectFieldMapTemplate(purchaseFieldsMap)
                    If template IsNot Nothing Then
                        Dim data As String = template.FieldMap
                        Dim xdoc As New System.Xml.XmlDocument
                        xdoc.LoadXml(data)


                        If xdoc IsNot Nothing Then
                            If xdoc.HasChildNodes Then
                                ' The document's root element holds the map. Example:
                                ' <map><InvoiceNo><DocketNum/></InvoiceNo></map> copies DocketNum
                                ' into InvoiceNo.
                                For Each node As Xml.XmlNode In xdoc.DocumentElement
                                    If node.HasChildNodes Then
                                        ' Only the first child names the source property; any
                                        ' further children of a map element are ignored.
                                        Dim childNode As Xml.XmlNode = node.ChildNodes(0)
                                        TranslateField(node, childNode)
                                    End If
                                Next
                            End If
                        End If


                    End If
                End If


            Catch ex As Exception
                LogError.Write("TranslatePurchaseFields::" & ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try

        End Sub

    End Class

End Namespace
