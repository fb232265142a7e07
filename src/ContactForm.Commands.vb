' Runs the contact form's commands. The relationship buttons open frmRel for the current contact
' and reload the grid when it returns Yes, and the filter button builds a row filter from the
' checked criteria. The print and email menus work on copies of the loaded data, and a scroll bar
' pages through cmbContacts. Filtering, unfiltering, scrolling and closing first call ContactsSave
' and stop when it returns False. Handler errors go through msg, which adds this form's name, mID
' and mType before passing them to LogMsg.
Option Explicit On 

Imports System.ComponentModel


#Region " contact form "

Partial Public Class ContactForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Binding format handler that turns a date value into short-date text. If the target type is
	''' not String or the value is not a date, the value is left as it is.
	''' </summary>
	Private Sub DateFormatter(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
		If cevent.DesiredType IsNot GetType(String) Then Return
		If Not IsDate(cevent.Value) Then Return

		Dim date1 As DateTime = CType(cevent.Value, DateTime)
		' Set the return value to the date in the desired format.
		cevent.Value = date1.ToString("d")
	End Sub

	''' <summary>
	''' Opens the relationship dialog in New mode for this contact, preset with the type chosen in
	''' cmbAddType. The grid is reloaded only when the dialog returns Yes, and the dialog is closed
	''' and disposed on either outcome.
	''' </summary>
	Private Sub cmdRelAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRelAdd.Click

		Dim r As New frmRel()
		Try
			r.RelsShow(lblType.Text, mType, lblName.Text, mID, "New", 0, cmbAddType.SelectedValue, 0, "")

			r.ShowDialog(Me)

			If r.DialogResult = DialogResult.Yes Then
				relsRefresh()
			End If

			r.Close()
			r.Dispose()

		Catch ex As Exception
			msg("Error adding relationship:", "cmdRelAdd_Click", ex)
		End Try
	End Sub

	''' <summary>
	''' Reloads the current contact's relationships into mDSlistRelsExt. The rows are fetched into a
	''' separate DataSet and merged, so the grid is bound again to the same table object.
	''' </summary>
	Public Function relsRefresh() As Boolean
		Dim dsTemp As DataSet
		Try
			' Old rows are cleared before the merge so relationships removed since the last load
			' don't remain in the grid.
			' Mono's grid loses its current row for good when its list is cleared, and misses rows
			' merged into an empty list, so it is unbound for the reload and bound afresh.
			grdRels.SetDataBinding(Nothing, "")
			mDSlistRelsExt.Tables("RelsListExt").Clear()
			dsTemp = gRel.DatasetListExtGet(False, New Date(1990, 1, 1), New Date(2090, 1, 1), mID, 0, 0)
			mDSlistRelsExt.Merge(dsTemp)
			grdRels.SetDataBinding(mDSlistRelsExt, "RelsListExt")
		Catch ex As Exception
			msg("Error refreshing relationships:", "relsRefresh", ex)
		End Try
	End Function

	Private Sub cmdRelShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRelShow.Click

		Dim R As Object
		Try
			R = grdRels.CurrentRowIndex
			' CurrentRowIndex is negative when the grid has no current row, for example when the
			' list is empty, so nothing is opened.
			If R < 0 Then Exit Sub

			' The grid row index points into the grid's own list, which its column sort can reorder.
			Dim drv As DataRowView = CType(CType(BindingContext(mDSlistRelsExt, "RelsListExt"), CurrencyManager).List, DataView)(R)
			' Opens the related contact's own form, using the Type and IDContact columns of the
			' selected row.
			ContactsFormShow(gMainForm, drv("Type"), drv("IDContact"))
		Catch ex As Exception
			msg("Error showing related contact:", "cmdRelShow_Click", ex)
		End Try
	End Sub

	Private Sub cmdRelEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRelEdit.Click

		Dim r As frmRel

		Try
			Dim iRow As Object
			iRow = grdRels.CurrentRowIndex
			' Same guard as cmdRelShow_Click: with no current row there is nothing to edit.
			If iRow < 0 Then Exit Sub

			Dim dr As DataRow
			' The grid's own list, which its column sort can reorder, holds the row at this index.
			dr = CType(CType(BindingContext(mDSlistRelsExt, "RelsListExt"), CurrencyManager).List, DataView)(iRow).Row

			' bring up form
			r = New frmRel()
			' Edit mode passes the related contact ID, the relationship type and the relationship
			' row's ID, all taken from the selected row.
			r.RelsShow(lblType.Text, mType, lblName.Text, mID, "Edit", dr("IDcontact"), dr("Type"), dr("ID"), "")

			r.ShowDialog(Me)

			If r.DialogResult = DialogResult.Yes Then
				relsRefresh()
			End If

			r.Close()
			r.Dispose()

		Catch ex As Exception
			msg("Error editing relationship:", "cmdRelEdit_Click", ex)
		End Try
	End Sub


	''' <summary>
	''' A failed save cancels the close, so the form stays open with its edits.
	''' </summary>
	Private Sub ContactForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
		If Not ContactsSave() Then
			e.Cancel = True
		End If
	End Sub

	''' <summary>
	''' Validates each checked criterion and collects every problem into one message instead of
	''' stopping at the first. Each clause starts with " AND", so Status 3 and Postcode 2000 give "
	''' AND Status=3 AND Postcode ='2000'". Removing the first four characters later leaves "
	''' Status=3 AND Postcode ='2000'".
	''' </summary>
	Private Sub cmdFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFilter.Click

		Dim sFilter As String
		Dim sMsg As String
		Dim s2 As String
		Dim iFrom, iTo As Integer

		Try
			' Pending edits are saved before the list is reloaded under the filter, and a failed
			' save stops the filter.
			If Not ContactsSave() Then Exit Sub

			sFilter = ""
			s2 = ""
			sMsg = ""

			If chkFstatus.Checked Then
				sFilter = sFilter & " AND Status=" & cmbFStatus.SelectedValue.ToString
			End If
			If chkFname.Checked Then
				If txtFName.Text.Trim.Length = 0 Then
					sMsg = sMsg & "You haven't entered a Name." & vbNewLine
				Else
					If txtFName.Text.IndexOfAny(NaughtyChars) > -1 Then
						sMsg = sMsg & "Naughty characters in Name." & vbNewLine
					End If
				End If
				' The clause is appended even when validation failed. In that case the collected
				' message ends the method before the filter is used.
				sFilter = sFilter & " AND LastName LIKE '*" & txtFName.Text.Trim & "*'"
			End If
			If chkFtown.Checked Then
				If txtFTown.Text.Trim.Length = 0 Then
					sMsg = sMsg & "You haven't entered a Town." & vbNewLine
				Else
					If txtFTown.Text.IndexOfAny(NaughtyChars) > -1 Then
						sMsg = sMsg & "Naughty characters in Town." & vbNewLine
					End If
				End If
				sFilter = sFilter & " AND Town LIKE '*" & txtFTown.Text.Trim & "*'"
			End If
			If chkFSkills.Checked Then
				If txtFskills.Text.Trim.Length = 0 Then
					sMsg = sMsg & "You haven't entered anything for Skills/Interests." & vbNewLine
				Else
					If txtFskills.Text.IndexOfAny(NaughtyChars) > -1 Then
						sMsg = sMsg & "Naughty characters in Skills/Interests." & vbNewLine
					End If
				End If
				sFilter = sFilter & " AND Skills LIKE '*" & txtFskills.Text.Trim & "*'"
			End If
			If chkFpostcode.Checked Then
				' The postcode must be exactly four characters after trimming, and numeric.
				If txtFPostcode.Text.Trim.Length <> 4 Then
					sMsg = sMsg & "Invalid Postcode." & vbNewLine
				Else
					If Not IsNumeric(txtFPostcode.Text) Then
						sMsg = sMsg & "Postcode not numeric." & vbNewLine
					End If
				End If
				sFilter = sFilter & " AND Postcode ='" & txtFPostcode.Text.Trim & "'"
			End If
			If chkFage.Checked Then
				' Ages are converted only when both are numeric. Values of 18 and 30 give " AND
				' AGE >=18 AND Age <= 30". If From is greater than To, a message is still
				' recorded, and that stops the method.
				If Not (IsNumeric(txtFAgeFrom.Text) And IsNumeric(txtFAgeTo.Text)) Then
					sMsg = sMsg & "Ages not numeric." & vbNewLine
				Else
					iFrom = CInt(txtFAgeFrom.Text)
					iTo = CInt(txtFAgeTo.Text)
					If iFrom > iTo Then
						sMsg = sMsg & "'From' age is greater than 'to' age." & vbNewLine
					End If
					sFilter = sFilter & " AND AGE >=" & iFrom.ToString & " AND Age <= " & iTo.ToString
				End If
			End If
			If chkFgender.Checked Then
				If cmbFsex.SelectedItem Is Nothing Then
					sMsg = sMsg & "You haven't selected a gender." & vbNewLine
				Else
					sFilter = sFilter & " AND Gender ='" & cmbFsex.SelectedItem.ToString & "'"
				End If
			End If
			If chkFhas.Checked Then
				If cmbFRelHas.SelectedItem Is Nothing Then
					sMsg = sMsg & "You haven't selected a 'Has' item." & vbNewLine
				Else
					' The selected item's text is used directly as a column name. "Has" tests that
					' column for a value above 0, and "Does not have" tests it for 0.
					sFilter = sFilter & " AND " & cmbFRelHas.SelectedItem.ToString & ">0"
				End If
			End If
			If chkFhasNot.Checked Then
				If cmbFRelHasNot.SelectedItem Is Nothing Then
					sMsg = sMsg & "You haven't selected a 'Does not have' item." & vbNewLine
				Else
					sFilter = sFilter & " AND " & cmbFRelHasNot.SelectedItem.ToString & "=0"
				End If
			End If

			If sMsg.Length > 0 Then
				MsgBox("The filter criteria are invalid -" & vbNewLine & sMsg, MsgBoxStyle.OKOnly)
				Exit Sub
			End If

			If sFilter.Length = 0 Then
				MsgBox("You haven't selected any filter criteria. Check the boxes next to the criteria you want to use.", MsgBoxStyle.OKOnly)
				Exit Sub
			End If

			' remove first " AND" from 'sFilter'
			sFilter = sFilter.Remove(0, 4)

			' ID 0 is passed here, whereas cmdUnfilter_Click passes mID.
			ContactsShow(mType, mTypeName, 0, sFilter)

		Catch ex As Exception
			msg("Error filtering records:", "cmdFilter_Click", ex)
		End Try
	End Sub

	Private Sub cmdUnfilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUnfilter.Click
		If Not ContactsSave() Then Exit Sub
		ContactsShow(mType, mTypeName, mID, "") ' display current contact without filter
	End Sub

	Private Sub mnuPlist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlist.Click
		Dim sListName, sFilename As String
		Dim R As MsgBoxResult

		Try
			' Nothing is produced while mID is 0.
			If mID = 0 Then Exit Sub

			R = MsgBox("This will create a new Word document, with a list of these contacts(as filtered) and their basic details.", MsgBoxStyle.OKCancel)
			If R = MsgBoxResult.OK Then

				Cursor.Current = Cursors.WaitCursor

				Dim dstemp As DataSet
				Dim w As New outputWord(True)
				' The report works on a copy, so the RowFilter set here does not touch the form's
				' own mDSlist view. Setting mFilter repeats the form's current filter on the copy.
				dstemp = mDSlist.Copy()
				dstemp.Tables(0).DefaultView.RowFilter = mFilter

				sListName = mTypeName & " list"
				sFilename = mTypeName & "List"

				w.List(dstemp.Tables(0), sListName, sFilename)
			End If
			' The cursor is reset after both OK and Cancel.
			Cursor.Current = Cursors.Default
		Catch ex As Exception
			msg("Error creating List:", "mnuPlist_Click", ex)
		End Try
	End Sub

	Private Sub mnuPdetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPdetails.Click
		Dim sFileName, sName As String
		Dim r As MsgBoxResult

		Try
			If mID = 0 Then Exit Sub

			r = MsgBox("This will create a new Word document, with details of the displayed contact, including relationships.", MsgBoxStyle.OKCancel)
			If r = MsgBoxResult.OK Then

				Cursor.Current = Cursors.WaitCursor

				Dim ds, Dsrels As DataSet
				Dim w As New outputWord(True)
				ds = mDS.Copy()
				' The detail report gets copies of the contact and its relationship list, so both
				' are independent of the form's bound DataSets.
				Dsrels = mDSlistRelsExt.Copy()

				' The heading reads "type: name, status".
				sName = mDS.Tables(0).Rows(0)(enumContactCols.TypeLiteral) + ": " + mDS.Tables(0).Rows(0)(enumContactCols.Name) + ", " + mDS.Tables(0).Rows(0)(enumContactCols.StatusLiteral)
				' The file name is the type name followed by the contact ID: type "Member" with ID
				' 42 gives "Member42".
				sFileName = mTypeName & mID.ToString
				w.Detail(ds.Tables(0), Dsrels.Tables(0), sName, sFileName)
			End If
			Cursor.Current = Cursors.Default
		Catch ex As Exception
			msg("Error creating detail report:", "mnuPdetails_Click", ex)
		End Try
	End Sub

	Private Sub mnuPlabelsAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlabelsAll.Click
		Dim sFilename As String
		Dim r As MsgBoxResult

		Try
			If mID = 0 Then Exit Sub

			r = MsgBox("This will create a new Word document of mail labels for the contacts.", MsgBoxStyle.OKCancel)
			If r = MsgBoxResult.OK Then

				Cursor.Current = Cursors.WaitCursor

				Dim dstemp As DataSet
				Dim w As New outputWord(True)
				dstemp = mDSlist.Copy()
				dstemp.Tables(0).DefaultView.RowFilter = mFilter

				sFilename = mTypeName & "Labels"
				' The only difference from mnuPlabelsNoEmail_Click is the report type: LabelsAll
				' here, Labels there. Which rows receive a label is decided inside
				' outputWord.Labels.
				w.Labels(enumReportTypes.LabelsAll, dstemp.Tables(0), sFilename)
			End If
			Cursor.Current = Cursors.Default
		Catch ex As Exception
			msg("Error creating labels:", "mnuPlabelsAll_Click", ex)
		End Try
	End Sub

	Private Sub mnuPlabelsNoEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlabelsNoEmail.Click
		Dim sFilename As String
		Dim r As MsgBoxResult

		Try
			If mID = 0 Then Exit Sub

			r = MsgBox("This will create a new Word document of mail labels for the contacts without email addresses.", MsgBoxStyle.OKCancel)
			If r = MsgBoxResult.OK Then

				Cursor.Current = Cursors.WaitCursor

				Dim dstemp As DataSet
				Dim w As New outputWord(True)
				dstemp = mDSlist.Copy()
				dstemp.Tables(0).DefaultView.RowFilter = mFilter

				sFilename = mTypeName & "Labels"
				w.Labels(enumReportTypes.Labels, dstemp.Tables(0), sFilename)
			End If
			Cursor.Current = Cursors.Default

		Catch ex As Exception
			msg("Error creating labels:", "mnuPlabelsNoEmail_Click", ex)
		End Try
	End Sub

	Private Sub mnuElist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuElist.Click
		Dim f As frmEmail
		Try
			If mID = 0 Then Exit Sub

			Dim dstemp As DataSet
			dstemp = mDSlist.Copy()
			' The email form gets a filtered copy of the list, matching what the form currently
			' shows.
			dstemp.Tables(0).DefaultView.RowFilter = mFilter

			f = New frmEmail
			' The email form becomes a child of this form's MDI parent and is shown modeless, so
			' it stays open after this handler returns.
			f.MdiParent = Me.ParentForm
			f.EmailShow(dstemp.Tables(0))
			f.Show()

		Catch ex As Exception
			msg("Error opening Email form:", "mnuElist_Click", ex)
		Finally
			f = Nothing
		End Try
	End Sub

	Private Sub mnuEone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEone.Click
		Dim sEmail As String = ""
		Dim f As frmEmail
		Try
			If mID = 0 Then Exit Sub

			' get email from current record
			Try
				' A missing row or a cell that won't convert to String raises an error here. The
				' error is swallowed and sEmail keeps its initial value.
				sEmail = mDS.Tables(0).Rows(0)(enumContactCols.Email)
			Catch
			End Try
			sEmail = sEmail.ToString

			f = New frmEmail
			f.MdiParent = Me.ParentForm
			f.EmailShow(sEmail)
			f.Show()

		Catch ex As Exception
			msg("Error opening Email form:", "mnuEone_Click", ex)
		Finally
			f = Nothing
		End Try
	End Sub

	Private Sub cmdPostSame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPostSame.Click
		'copy postal address to street address
		' A bound box writes its text to the contact only when it is left, so each copy is written
		' here, before the next is made: a write reloads the other boxes from the contact.
		txtStreet1.Text = txtPostStreet1.Text
		txtStreet1.DataBindings(0).WriteValue()
		txtStreet2.Text = txtPostStreet2.Text
		txtStreet2.DataBindings(0).WriteValue()
		txtTown.Text = txtPostTown.Text
		txtTown.DataBindings(0).WriteValue()
		txtState.Text = txtPostState.Text
		txtState.DataBindings(0).WriteValue()
		txtPostCode.Text = txtPostPostCode.Text
		txtPostCode.DataBindings(0).WriteValue()
	End Sub

	''' <summary>
	''' Pages through cmbContacts. Arrow clicks move one contact and page clicks move ten, and
	''' selecting the new combo item displays that contact.
	''' </summary>
	Private Sub VScrolllist_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrolllist.Scroll
		Static Busy As Boolean 'stops re-entry on fast scroll actions 
		If Busy Then Exit Sub
		' EndScroll only marks the end of an action, so skipping it avoids a second ContactsSave
		' for the same action.
		If e.Type = ScrollEventType.EndScroll Then Exit Sub

		Busy = True
		Try
			' If the save fails, the selection is left unchanged and Finally still clears Busy.
			If Not ContactsSave() Then Exit Try

			Dim DSmax As Integer = cmbContacts.Items.Count - 1
			Dim index As Integer
			Dim indexNew As Integer

			If DSmax >= 0 Then
				index = cmbContacts.SelectedIndex
				indexNew = index
				Select Case e.Type
					Case ScrollEventType.SmallIncrement
						If index < DSmax Then indexNew = index + 1
					Case ScrollEventType.SmallDecrement
						If index > 0 Then indexNew = index - 1

					Case ScrollEventType.LargeDecrement
						' A page move happens only when ten full steps fit. With 25 items (DSmax
						' 24), index 14 moves to 24, but index 15 stays because 15 < 15 is false.
						' Going down, index 9 stays put.
						If index > 9 Then
							indexNew = index - 10
						End If
					Case ScrollEventType.LargeIncrement
						If index < DSmax - 9 Then
							indexNew = index + 10
						End If

				End Select

				If index <> indexNew Then
					'display new record
					cmbContacts.SelectedItem = cmbContacts.Items.Item(indexNew)
				End If
			End If

		Catch ex As Exception
			msg("Error scrolling contacts:", "VScrolllist_Scroll", ex)
		Finally
			' NewValue is reset to 50 after every action, so the thumb position carries no
			' meaning; only the event type decides the move.
			e.NewValue = 50
			Busy = False
		End Try
	End Sub

#Region " contacts combo "
	Private Sub cmbContacts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContacts.SelectedIndexChanged
	End Sub

	Private Sub cmbContacts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContacts.Click
	End Sub
#End Region

	''' <summary>
	''' Prefixes the source with "ContactForm." (or "ContactForm.unknown") and replaces a zero ID or
	''' Type with this form's mID and mType. A zero Category becomes 1. It returns False only when
	''' the logging call itself throws. For example, msg("x", "relsRefresh", ex) logs the source
	''' "ContactForm.relsRefresh" with the current contact's ID and type.
	''' </summary>
	Private Function msg(ByVal message As String, Optional ByVal SourceMethod As String = "", Optional ByVal e As Exception = Nothing, Optional ByVal ID As Integer = 0, Optional ByVal Type As Integer = 0, Optional ByVal Category As Integer = 0) As Boolean

		' sends a message to the "log"
		Try
			If SourceMethod = "" Then SourceMethod = "unknown"
			SourceMethod = "ContactForm." & SourceMethod
			If ID = 0 Then ID = mID
			If Type = 0 Then Type = mType
			If Category = 0 Then Category = 1

			LogMsg(message, ID, Type, Category, SourceMethod, e, True)
			Return True
		Catch
			Return False
		End Try
	End Function


	Private Sub cmdDiary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiary.Click
		Dim DiaryForm As frmDiary

		Try
			DiaryForm = New frmDiary
			DiaryForm.MdiParent = gMainForm
			DiaryForm.Show()

			' Filter is called after Show. It passes this contact's mID and mType, the Contacts
			' category and a date span from 1990 to thirty days after today.
			DiaryForm.Filter("", New Date(1990, 1, 1), Today.AddDays(30), mID, mType, 1, 0, enumDiaryCategories.Contacts, enumDiaryDSOptions.DiaryEntries)
		Catch ex As Exception
			msg("Error opening Diary for contact:", "cmdDiary_Click", ex)
		Finally
			DiaryForm = Nothing
		End Try

	End Sub

End Class
#End Region
