' Imports a batch of UBDRef records. Callers fill the collection with Add, set UpdatedBy, then
' call Import. For each record, UBDRefExists searches the stored rows by street name, street type
' and suburb. When a stored row matches, the record's empty properties are filled from that row
' and the record is updated; otherwise it is inserted. Inheriting MarshalByRefObject lets an
' instance be used by reference across application domain boundaries.
Imports System.Reflection

Namespace DAL.Importing

	Public Class UBDRef
		Inherits MarshalByRefObject

#Region "Private Declarations"

		''' <summary>
		''' Stays Nothing until the first non-null record is added, and Import does nothing while it
		''' is Nothing.
		''' </summary>
		Private m_UBDRefCollection As List(Of Braletix.Library.DAL.UBDRef)
		Private m_UpdatedBy As Integer

#End Region

#Region "Public Instance Properties"

		Public ReadOnly Property UBDRefCollection() As List(Of Braletix.Library.DAL.UBDRef)
			Get
				Return m_UBDRefCollection
			End Get
		End Property

		Public Property UpdatedBy() As Integer
			Get
				Return m_UpdatedBy
			End Get
			Set(ByVal value As Integer)
				m_UpdatedBy = value
			End Set
		End Property

#End Region

#Region "Public Instance Functions"

		''' <summary>
		''' A null record is skipped but the method still returns True.
		''' </summary>
		Public Function Add(ByVal _UBDRef As Braletix.Library.DAL.UBDRef) As Boolean
			Try
				If _UBDRef IsNot Nothing Then
					If m_UBDRefCollection Is Nothing Then m_UBDRefCollection = New List(Of Braletix.Library.DAL.UBDRef)
					m_UBDRefCollection.Add(_UBDRef)
				End If

				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function

		''' <summary>
		''' Loads every stored UBDRef on each call. UBDRefInfo is changed in place, so Import goes
		''' on to use the filled-in values.
		''' </summary>
		Private Function UBDRefExists(ByRef UBDRefInfo As Braletix.Library.DAL.UBDRef) As Boolean

			Try

				Dim ubdrefs As List(Of Braletix.Library.DAL.UBDRef) = Braletix.Library.DAL.UBDRef.SelectAllAsListUBDRef
				If (ubdrefs IsNot Nothing) Then

					Dim existingRef As Braletix.Library.DAL.UBDRef = Nothing


					For Each itemsrc In ubdrefs
						' The comparison is exact and case-sensitive, and the loop does not exit
						' early, so when several rows match, the last one wins.
						If itemsrc.StreetName = UBDRefInfo.StreetName And itemsrc.StreetType = UBDRefInfo.StreetType And itemsrc.Suburb = UBDRefInfo.Suburb Then
							existingRef = itemsrc
						End If
					Next

					If existingRef IsNot Nothing Then
						'  Do a compare to find where fields are allocated in the source object but not in the datasource object.
						'  This means the import information is new to the system and we will update the datasource object to include
						'  unmodifiable fields.
						' e.g.  When Importing 'Jan Muller Dr', the imported data does not contain the 'Loc1', and 'Loc2' fields.
						' 'Loc1' and 'Loc2' will need to be populated from the current data in order to perform and update.

						Dim targetProperties As List(Of PropertyInfo) = UBDRefExtended.UBDRefFields
						If targetProperties Is Nothing = False Then
							Dim zeroLengthTarget As Boolean = False
							For Each propertyItem In targetProperties

								' Properties whose value is Nothing are skipped and stay unfilled.
								' An empty string, or an Integer of 0 or less such as an ID of 0,
								' counts as empty and is replaced by the stored value.
								If propertyItem.GetValue(UBDRefInfo, Nothing) IsNot Nothing Then
									If propertyItem.GetValue(UBDRefInfo, Nothing).GetType = GetType(String) Then
										If propertyItem.GetValue(UBDRefInfo, Nothing).ToString.Length <= 0 Then zeroLengthTarget = True
									ElseIf propertyItem.GetValue(UBDRefInfo, Nothing).GetType = GetType(Integer) Then
										If CInt(propertyItem.GetValue(UBDRefInfo, Nothing)) <= 0 Then zeroLengthTarget = True
									ElseIf propertyItem.GetValue(UBDRefInfo, Nothing).GetType = GetType(Boolean) Then
										' Any Boolean value counts as empty, so Boolean properties
										' always take the stored row's value when it is not
										' Nothing.
										zeroLengthTarget = True
									End If
									If zeroLengthTarget = True Then

										Dim sourceProperty As PropertyInfo = existingRef.GetType.GetProperty(propertyItem.Name)
										If sourceProperty IsNot Nothing Then
											Dim tempVal As Object = sourceProperty.GetValue(existingRef, Nothing)
											If tempVal IsNot Nothing Then
												UBDRefInfo.GetType.GetProperty(propertyItem.Name).SetValue(UBDRefInfo, tempVal, Nothing)
											End If
										End If
									End If
									' The flag is reset for each property so that one empty
									' property does not cause the next ones to be overwritten.
									zeroLengthTarget = False
								End If
							Next
						End If
						Return True
					End If
				End If
			Catch ex As Exception
				Errors.LogError.Write(ex.Message & ControlChars.NewLine & ex.StackTrace, ex)
			End Try

			Return False
		End Function

		''' <summary>
		''' Adds to the caller's counters instead of resetting them. It returns True only when this
		''' call added no failures: with failed = 2 on entry and one failed update, failed ends at 3
		''' and the result is False.
		''' </summary>
		Public Function Import(ByRef failed As Integer, ByRef succeeded As Integer) As Boolean

			Dim failedAtStart As Integer = failed
			If UBDRefCollection IsNot Nothing Then

				For Each UBDRefInfo As Braletix.Library.DAL.UBDRef In UBDRefCollection
					If UBDRefExists(UBDRefInfo) Then
						' Uses the UBDRefID and UpdateVer held on the record, which UBDRefExists
						' may have copied from the stored row.
						If Braletix.Library.DAL.UBDRef.UpdateUBDRef(UBDRefInfo.UBDRefID, UBDRefInfo.StreetName, UBDRefInfo.StreetType, UBDRefInfo.Suburb, UBDRefInfo.Page, UBDRefInfo.Loc1, UBDRefInfo.Loc2, UpdatedBy, Date.Now, UBDRefInfo.UpdateVer) <> 0 Then
							failed += 1
						Else
							succeeded += 1
						End If
					Else
						Dim newUBDRefID As Integer
						' The ID and version produced by the insert are kept only in these locals
						' and are not written back to the record.
						Dim newUpdateVer() As Byte = New Byte() {}
						If Braletix.Library.DAL.UBDRef.InsertUBDRef(UBDRefInfo.StreetName, UBDRefInfo.StreetType, UBDRefInfo.Suburb, UBDRefInfo.Page, UBDRefInfo.Loc1, UBDRefInfo.Loc2, UpdatedBy, Date.Now, newUpdateVer, newUBDRefID) <> 0 Then
							failed += 1
						Else
							succeeded += 1
						End If
					End If
				Next

			End If

			Return failed = failedAtStart
		End Function

#End Region

	End Class

End Namespace
