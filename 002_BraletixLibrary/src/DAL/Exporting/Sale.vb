Imports Braletix.Library.DAL.FieldMapTemplate
Imports Braletix.Library.Errors

Namespace DAL.Exporting

    ''' <summary>
    ''' Same mapping as Exporting.Purchase, but the template id comes from
    ''' SystemSettingsExtended.getSalesFieldMap.
    ''' </summary>
    Public Class Sale

        ''' <summary>
        ''' Shared state set by TranslateSaleFields before each TranslateField call and left
        ''' pointing at the last pair after it returns, so TranslateField only works after
        ''' TranslateSaleFields has assigned both fields.
        ''' </summary>
        Private Shared m_SaleExportClass As Object
        Private Shared m_SalePreClass As PreAccountingClass

        ''' <summary>
        ''' Finds the export property whose name equals the external node's element name
        ''' (case-sensitive), then copies the PreAccountingClass property named by the internal node
        ''' into it; for &lt;Map&gt;&lt;Total&gt;&lt;Amount/&gt;&lt;/Total&gt;&lt;/Map&gt;, export
        ''' Total receives PreAccountingClass.Amount.
        ''' </summary>
        Private Shared Sub TranslateField(externalField As Xml.XmlNode, internalField As Xml.XmlNode)
            Try

                If m_SaleExportClass IsNot Nothing Then

                    Dim PropiedadInfo = (m_SaleExportClass.GetType).GetProperties
                    If PropiedadInfo IsNot Nothing Then

                        For Each field As Reflection.PropertyInfo In PropiedadInfo
                            If field.Name = externalField.Name Then
                                ' Returns Nothing when the internal node is text, since its Name
                                ' is "#text", or when no such property exists; the export property
                                ' is then left untouched.
                                Dim PropiedadInfoIn = m_SalePreClass.GetType.GetProperty(internalField.Name)
                                If PropiedadInfoIn IsNot Nothing Then
                                    ' A failed assignment is logged and skips only this field.
                                    ' Later map entries are still processed.
                                    field.SetValue(m_SaleExportClass, PropiedadInfoIn.GetValue(m_SalePreClass, Nothing), Nothing)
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
        ''' ByRef is not used to replace either argument; the export object is changed in place
        ''' through reflection.
        ''' </summary>
        Public Shared Sub TranslateSaleFields(ByRef saleExportClass As Object, ByRef salePreClass As PreAccountingClass)

            Try
                m_SaleExportClass = saleExportClass
                m_SalePreClass = salePreClass

                Dim salesFieldsMap As Integer = SystemSettingsExtended.getSalesFieldMap()
                ' A zero or negative map id leaves the export object unchanged.
                If salesFieldsMap > 0 Then

                    Dim template As FieldMapTemplate = SelectFieldMapTemplate(salesFieldsMap)
                    If template IsNot Nothing Then
                        Dim data As String = template.FieldMap
                        Dim xdoc As New System.Xml.XmlDocument
                        ' Malformed XML throws here and is caught below, so no field is copied.
                        xdoc.LoadXml(data)


                        If xdoc IsNot Nothing Then
                            If xdoc.HasChildNodes Then
                                ' Each child of the root names an export property. Its first child
                                ' names the PreAccountingClass property to copy from.
                                For Each node As Xml.XmlNode In xdoc.DocumentElement
                                    ' Entries without children are skipped, and any child after
                                    ' the first is ignored.
                                    If node.HasChildNodes Then
                                        Dim childNode As Xml.XmlNode = node.ChildNodes(0)
                                        TranslateField(node, childNode)
                                    End If
                                Next
                            End If
                        End If


                    End If
                End If


            Catch ex As Exception
                ' The caller gets no signal of failure; fields already copied before the exception
                ' keep their new values.
                LogError.Write("TranslateSaleFields::" & ex.Message & vbCrLf & ex.StackTrace, ex)
            End Try


        End Sub

    End Class

End Namespace
