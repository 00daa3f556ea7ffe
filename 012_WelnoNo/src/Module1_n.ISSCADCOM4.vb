' Moves the selected row of the palette list one place down and keeps the drawing data in step
' with it. It swaps the text of columns 1 and 2 between the selected row and the next row. It then
' opens a transaction on the active drawing and finds every circle that carries ISScad_INFO
' extended data. In each of those circles it swaps the same two positions in eight
' semicolon-separated value lists and writes the data back. The row index in the list is also the
' index into those lists, so the list order and the stored lists must stay aligned.
Imports Teigha.DatabaseServices
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput

Partial Module Module1_n

	Sub ISSCADCOM4()

		If mypalleteWD.Visible = True Then

			' From here on any runtime error is skipped and execution goes on at the next
			' statement; the selection check below relies on this to detect an error through
			' Err.Number.
			On Error Resume Next

			PROVJERI_POSTAVKE()
			KREIRAJ_POTREBNE_LEJERE()

			Dim myDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
			Dim myDB As Teigha.DatabaseServices.Database = myDoc.Database
			Dim doclock As DocumentLock
			Dim Trans As Teigha.DatabaseServices.Transaction
			Dim ed As Editor
			Dim SelFilter As SelectionFilter
			Dim selRes As PromptSelectionResult
			Dim values As TypedValue()
			Dim EntityId As Teigha.DatabaseServices.ObjectIdCollection
			Dim selSet As SelectionSet
			Dim a2() As String

			Dim MyEntities As Object
			Dim MyEntity As Entity
			Dim dbobj As DBObject

			Dim InfoB As ResultBuffer

			Dim a, c, D1, e, f, g, Kota, kota1 As String
			Dim myRegTable As RegAppTable

			Dim ETAZA_VAL, ETAZA_VAL_1 As String

			Dim VALUES1 As TypedValue()

			Dim jj As Integer
			Dim elcl As TypedValue
			Dim regAppTableRec As RegAppTableRecord

			Dim TTT1, TTT2 As String

			Dim m As Integer

			Dim c2 As String
			Dim s As Double
			Dim NazivETaze As String

			Dim c11 As Integer

			Err.Number = 0
			' SelectedItems(0) raises an error when no row is selected; Err is cleared just
			' before, so only this failure shows the message.
			c11 = mypalleteWD.ListView1.SelectedItems(0).Index()
			If Err.Number <> 0 Then
				'NEMA SELEKTIRANOG REDKA
				MsgBox("Označite etazu u izborniku prije pritiska na alat!", vbOKOnly, Naziv_aplikacije)
				Exit Sub
			End If

			' Only a row with a next row is moved; when the last row is selected (c11 = Count - 1)
			' the method does nothing and shows no message.
			If mypalleteWD.ListView1.Items.Count > 1 And c11 < (mypalleteWD.ListView1.Items.Count - 1) Then

				ETAZA_VAL_1 = mypalleteWD.ListView1.Items(c11 + 1).SubItems.Item(1).Text
				NazivETaze = mypalleteWD.ListView1.Items(c11 + 1).SubItems.Item(2).Text

				ETAZA_VAL = mypalleteWD.ListView1.Items(c11).SubItems.Item(1).Text
				c2 = mypalleteWD.ListView1.Items(c11).SubItems.Item(2).Text

				' The list rows are swapped before the drawing is touched, so the list shows the
				' new order even if the drawing update below fails.
				mypalleteWD.ListView1.Items(c11 + 1).SubItems.Item(1).Text = ETAZA_VAL
				mypalleteWD.ListView1.Items(c11 + 1).SubItems.Item(2).Text = c2

				mypalleteWD.ListView1.Items(c11).SubItems.Item(1).Text = ETAZA_VAL_1
				mypalleteWD.ListView1.Items(c11).SubItems.Item(2).Text = NazivETaze

				mypalleteWD.ListView1.Focus()
				' Selecting row c11 + 1 keeps the moved entry highlighted, so calling the tool
				' again moves it down one more place.
				mypalleteWD.ListView1.Items(c11 + 1).Selected() = True

				doclock = myDoc.LockDocument()

				Using doclock
					Trans = myDB.TransactionManager.StartTransaction()
					Using Trans

						EntityId = New Teigha.DatabaseServices.ObjectIdCollection

						ReDim values(1)
						' The filter matches only circles that have extended data registered under
						' ISScad_INFO.
						values(0) = New TypedValue(DxfCode.Start, "Circle,")
						values(1) = New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO")

						SelFilter = New SelectionFilter(values)
						ed = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor()
						selRes = ed.SelectAll(SelFilter)

						If selRes.Status = PromptStatus.OK Then
							selSet = selRes.Value
							EntityId = New Teigha.DatabaseServices.ObjectIdCollection(selSet.GetObjectIds())
							For Each MyEntities In EntityId

								MyEntity = Trans.GetObject(MyEntities, OpenMode.ForRead)

								jj = 0

								InfoB = MyEntity.GetXDataForApplication("ISScad_INFO")
								' If a matched entity has no such data, the transaction is
								' disposed without Commit and the method leaves, so no circle
								' edited earlier in this loop keeps its new data.
								If InfoB Is Nothing Then
									Trans.Dispose()
									Exit Sub
								End If

								A = "" : C = "" : D1 = "" : E = "" : F = "" : G = "" : Kota = "" : kota1 = ""

								' Entry 0 of the buffer holds the application name, so counter
								' values 1 to 8 fill the eight strings; entries after the eighth
								' are read but ignored.
								For Each elcl In InfoB

									If jj = 1 Then A = elcl.Value.ToString
									If jj = 2 Then C = elcl.Value.ToString
									If jj = 3 Then D1 = elcl.Value.ToString
									If jj = 4 Then E = elcl.Value.ToString
									If jj = 5 Then F = elcl.Value.ToString
									If jj = 6 Then G = elcl.Value.ToString
									If jj = 7 Then Kota = elcl.Value.ToString
									If jj = 8 Then kota1 = elcl.Value.ToString

									jj = jj + 1
								Next

								' s.ToString formats 0.6 with the current culture, so its second
								' character is the decimal separator. Every string is rewritten to
								' use that separator, e.g. "1,5" becomes "1.5" when the separator
								' is a point.
								s = 0.6
								If Mid(s.ToString, 2, 1) = "." Then
									A = A.Replace(",", ".")
									C = C.Replace(",", ".")
									D1 = D1.Replace(",", ".")
									E = E.Replace(",", ".")
									F = F.Replace(",", ".")
									G = G.Replace(",", ".")
									Kota = Kota.Replace(",", ".")
									kota1 = kota1.Replace(",", ".")
								End If
								If Mid(s.ToString, 2, 1) = "," Then
									A = A.Replace(".", ",")
									C = C.Replace(".", ",")
									D1 = D1.Replace(".", ",")
									E = E.Replace(".", ",")
									F = F.Replace(".", ",")
									G = G.Replace(".", ",")
									Kota = Kota.Replace(".", ",")
									kota1 = kota1.Replace(".", ",")
								End If


								dbobj = Trans.GetObject(MyEntity.ObjectId, Teigha.DatabaseServices.OpenMode.ForWrite)

								' The application name is added to the RegAppTable when absent,
								' because XData can only be written under a registered application
								' name.
								myRegTable = Trans.GetObject(myDB.RegAppTableId, Teigha.DatabaseServices.OpenMode.ForRead)
								If (myRegTable.Has("ISScad_INFO")) = False Then

									myRegTable.UpgradeOpen()
									regAppTableRec = New RegAppTableRecord()
									regAppTableRec.Name = "ISScad_INFO"

									myRegTable.Add(regAppTableRec)
									Trans.AddNewlyCreatedDBObject(regAppTableRec, True)
								End If

								a2 = A.Split(";")
								' Elements c11 and c11 + 1 are exchanged only when both exist.
								' Example: A = "10;20;30" with c11 = 1 gives UBound 2 > 1, so A
								' becomes "10;30;20"; with c11 = 2 the list stays unchanged. The
								' same swap and rejoin repeats for each of the eight strings.
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then A = a2(m) Else A = A & ";" & a2(m)
								Next
								a2 = C.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then C = a2(m) Else C = C & ";" & a2(m)
								Next
								a2 = D1.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then D1 = a2(m) Else D1 = D1 & ";" & a2(m)
								Next
								a2 = E.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then E = a2(m) Else E = E & ";" & a2(m)
								Next
								a2 = F.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then F = a2(m) Else F = F & ";" & a2(m)
								Next
								a2 = G.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then G = a2(m) Else G = G & ";" & a2(m)
								Next
								a2 = Kota.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then Kota = a2(m) Else Kota = Kota & ";" & a2(m)
								Next
								a2 = kota1.Split(";")
								If UBound(a2) > c11 Then TTT1 = a2(c11) : TTT2 = a2(c11 + 1) : a2(c11 + 1) = TTT1 : a2(c11) = TTT2
								For m = 0 To UBound(a2) Step 1
									If m = 0 Then kota1 = a2(m) Else kota1 = kota1 & ";" & a2(m)
								Next

								' The new data holds the application name, then the eight strings
								' in their old order, then positions 9 to 15 set to "0", so
								' whatever those positions held before is replaced.
								ReDim VALUES1(15)
								VALUES1.SetValue((New TypedValue(1001, "ISScad_INFO")), 0)
								VALUES1.SetValue((New TypedValue(1000, A)), 1)
								VALUES1.SetValue((New TypedValue(1000, C)), 2)
								VALUES1.SetValue((New TypedValue(1000, D1)), 3)
								VALUES1.SetValue((New TypedValue(1000, E)), 4)
								VALUES1.SetValue((New TypedValue(1000, F)), 5)
								VALUES1.SetValue((New TypedValue(1000, G)), 6)
								VALUES1.SetValue((New TypedValue(1000, Kota)), 7)
								VALUES1.SetValue((New TypedValue(1000, kota1)), 8)
								VALUES1.SetValue((New TypedValue(1000, "0")), 9)
								VALUES1.SetValue((New TypedValue(1000, "0")), 10)
								VALUES1.SetValue((New TypedValue(1000, "0")), 11)
								VALUES1.SetValue((New TypedValue(1000, "0")), 12)
								VALUES1.SetValue((New TypedValue(1000, "0")), 13)
								VALUES1.SetValue((New TypedValue(1000, "0")), 14)
								VALUES1.SetValue((New TypedValue(1000, "0")), 15)

								InfoB = New ResultBuffer(VALUES1)
								' Assigning XData writes this application's new buffer onto the
								' circle opened for write.
								dbobj.XData = InfoB

							Next


						End If

						' Commit runs once after all circles are processed, so the writes to every
						' circle are saved together.
						Trans.Commit()
						Trans.Dispose()
					End Using
				End Using

			End If
		End If

	End Sub

End Module
