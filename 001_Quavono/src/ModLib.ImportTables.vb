Imports System.Globalization
Imports System.IO
Imports System.Text

Partial Module ModLib

	''' <summary>
	''' Imports the tables described in the file at sPath into the database selected by dbSys, and
	''' returns an empty string on success or the error text. The file is first flattened into a
	''' temporary copy. It is then read as follows: a line that is skipped, a marker line, another
	''' skipped line, and the table count. Each table then has a "name#option" header, a row count,
	''' a delimited column-name line and its data rows. Rows are batched by 5000 and sent as INSERT
	''' statements or, on PGSQLWEB, as a COPY file.
	''' </summary>
	Public Function ImportTables(dbSys As String, sPath As String, Optional sListTables As String = "") As String
		ImportTables = ""
		Dim sErr As String, i As Integer, j As Integer, k As Integer, m As Integer, g As Integer, kg As Integer, k2 As Integer, xResult As String, xEnreg As String, NumCol As Integer, ColAbbr As Integer, Arr4() As String = New String(199) {}, TextQualifier As String, isNEWR As Boolean, sTable As String, sTable0 As String, sVal As String, xch6 As String
		Dim qu As String, rs As String, nnr As String, ch6 As String, Arr6 As String, UserOld As String
		Dim sfich As String, sfich1 As String
		Dim rep As String, rp As DialogResult
		Dim sDELIM As String, sDELIM0 As String
		Dim sCmd As String, sOption As String, ColIdPK As String, AvValMaxInt As String, ColPosit As Integer
		Dim xArr As String(), xArrVal As String()
		Dim OKShowProgress As Boolean = True
		Dim OKChangeSQLtype As Boolean = False
		Dim SupprTaxoDuq As Boolean = False
		Dim TaxoExact As Boolean = False
		Dim OKAutoInc As Boolean = False
		Dim ArrBoo(199) As Boolean, DepartChoisi As String
		Dim sbb As StringBuilder
		Dim swA As StreamWriter = Nothing
		Dim dbSys0 As String
		Dim fTR As StreamReader = Nothing, fTR1 As StreamReader = Nothing, fTW As StreamWriter = Nothing
		Dim sFolder As String = Nothing, sFile As String, f00 As String = Nothing

		dbSys0 = dbSys
		Try
			' PostgreSQL targets get their connection reopened on gPgSchema before any query is
			' issued.
			If dbSys0 Like "PG*" Then ReOpenNpgsql(gPgSchema)

			sFolder = Path.GetDirectoryName(sPath)
			sFile = Path.GetFileName(sPath)
			f00 = "temp$fulltoberead.txt"
			fTR = New StreamReader(sPath, Encoding.GetEncoding("iso-8859-1"))
			fTW = New StreamWriter(BackSlashed(sFolder) & f00, False, Encoding.GetEncoding("iso-8859-1"))
			' Each "-ADDFILE name" line is replaced by the named file from the same folder,
			' preceded by its line count minus one. That count stands for the data rows under the
			' included file's column-name line. For example, an 11-line file writes 10 and then
			' its 11 lines, which matches the row-count-then-header layout read later.
			Do While fTR.Peek() > -1
				sfich = fTR.ReadLine()
				If sfich Like "-ADDFILE *" Then
					rs = BackSlashed(sFolder) & Mid(sfich, 10, Len(sfich) - 9)
					fTR1 = New StreamReader(rs, Encoding.GetEncoding("iso-8859-1"))
					m = -1
					Do While fTR1.Peek() > -1
						sfich1 = fTR1.ReadLine()
						m += 1
					Loop
					fTR1.Close()
					fTW.WriteLine(m.ToString)
					fTR1 = New StreamReader(rs, Encoding.GetEncoding("iso-8859-1"))
					Do While fTR1.Peek() > -1
						sfich1 = fTR1.ReadLine()
						fTW.WriteLine(sfich1)
					Loop
					fTR1.Close()
				Else
					fTW.WriteLine(sfich)
				End If
			Loop
			fTR.Close()
			fTW.Close()
			fTR = New StreamReader(BackSlashed(sFolder) & f00, Encoding.GetEncoding("iso-8859-1"))
			sErr = ""
			rs = ""
			ColPosit = 0
			ColIdPK = ""
			xch6 = ""
			xEnreg = ""
			nnr = ""
			sOption = ""

			' The first line is skipped, and the second line selects the commune filter when it
			' reads COMMUNE.
			sfich = fTR.ReadLine()
			nnr = fTR.ReadLine()
			DepartChoisi = ""
			If nnr = "COMMUNE" Then
				sfich = Trim(InputBox("Introduisez ici l'indicateur du département dont vous voulez importer les communes (ex.: 01), ou le mot TOUT pour tout importer ...", "COMMUNES A IMPORTER", ""))
				If sfich = "" Then
					sErr = "Importation abandonnée ..."
					GoTo FINImportTables
				End If
				' The filter is stored as "(" + code + " " so it can be compared directly at each
				' row. For example, 01 gives "(01 ". TOUT clears the filter after confirmation, so
				' all rows are kept.
				DepartChoisi = "(" & sfich & " "
				If DepartChoisi = "(TOUT " Then
					DepartChoisi = ""
					rp = MsgBox("Confirmez-vous l'importation de TOUTES les communes de France (plus de 36 000) ce qui peut alourdir votre base de données (Oui), ou renoncez-vous (Non) ? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "DETECTION DES DOUBLONS ?")
					If rp = DialogResult.No Then
						sErr = "Importation abandonnée ..."
						GoTo FINImportTables
					End If
				End If
			End If
			MouseWait()
			sfich = fTR.ReadLine()
			' The line before this one is skipped, and this line gives the number of table blocks
			' that follow.
			k = Val(fTR.ReadLine())
			For j = 1 To k

				sfich = fTR.ReadLine()
				xArr = Split(sfich, "#")
				sTable = Trim(xArr(0))
				MDIMsg("Table " & sTable, "")
				' A prefixed name switches dbSys to JETMDBTAXO. dbSys is not reset afterwards, so
				' the switch also holds for the tables read after this one.
				If sTable Like "PPZentadex.*" Then
					sTable = Mid(sTable, 10, Len(sTable) - 9)
					dbSys = "JETMDBTAXO"
				End If
				sTable0 = RadicalPrefix(sTable)
				' Any table outside this §-separated list aborts the whole import with an error.
				If IsAmong(sTable, "RNF_CHOI§RNF_COBS§RNF_DDAT§RNF_GDAT§RNF_HABI§RNF_LIST§RNF_OBSE§RNF_ODAT§RNF_PCOL§RNF_RDAT§RNF_RELV§RNF_SDAT§RNF_SITE§RNF_SRCE§RNF_UDAT§RNF_USER§SYS_BASE§SYS_DESC§SYS_MARQ§SYS_PARA§SYS_TRIG§SYS_VERS§TMP_OGLL§TMP_SGLL§RNF_TAXO§RNF_TDAT") = False _
					Then
					sErr = "Erreur ImportTables " & sTable & " non prévue"
					GoTo FINImportTables
				End If
				If sListTables = "" Or (sListTables <> "" And IsAmong(sTable, sListTables)) Then
					OKChangeSQLtype = False
					xch6 = ""
					If xArr.Length > 1 Then
						sOption = xArr(1)

						' FROMSCRATCH empties the table first, and QUERY<...> runs a decrypted
						' command instead. Both set OKChangeSQLtype, which turns off the per-row
						' delete of existing keys further down.
						If sOption Like "FROMSCRATCH*" Or sOption Like "QUERY<*" Then
							OKChangeSQLtype = True
							If sOption Like "FROMSCRATCH*" Then
								sCmd = "DELETE FROM " & sTable & Chr(165)
							Else
								' Strips the six-character "QUERY<" prefix and the final
								' character. For example, "QUERY<abc>" has length 10, and
								' Mid(…,7,3) gives "abc".
								sfich = Mid(sOption, 7, Len(sOption) - 7)
								sCmd = PC1Decrypt(sfich, codeP2) & Chr(165)
							End If
							' Taxonomy tables go to the JETMDBTAXO database on Jet, or to the
							' serenarefe schema on PostgreSQL, whatever dbSys says.
							If sTable = "RNF_TAXO" Or sTable = "RNF_TDAT" Then
								If dbSys = "JETMDB" Or dbSys = "JETMDBTAXO" Then
									rep = ActionMultipleNonQuery("JETMDBTAXO", sCmd, False)
								ElseIf dbSys = "PGSQLLOC" Or dbSys = "PGSQLWEB" Then
									sCmd = Replace(sCmd, sTable, "serenarefe." & sTable)
									rep = ActionMultipleNonQuery(dbSys, sCmd, False)
								End If
							Else
								rep = ActionMultipleNonQuery(dbSys, sCmd, False)
								' After the full delete, RNF_UDAT also gets a filtered DELETE that
								' runs with its last argument set to True.
								If sTable = "RNF_UDAT" Then
									sfich = "UDAT_TAXO_ID NOT IN (SELECT RNF_UDAT.UDAT_TAXO_ID FROM RNF_UDAT LEFT JOIN RNF_UDAT AS U1 ON RNF_UDAT.UDAT_TAXO_ID = U1.UDAT_TAXO_ID WHERE RNF_UDAT.UDAT_CHOI_ID = -1 AND U1.UDAT_CHOI_ID > 0);"
									rep = ActionNonQuery(dbSys, "DELETE FROM RNF_UDAT", sfich, True)
								ElseIf sTable = "RNF_CHOI" Then
									' Marks that taxonomy duplicates must be resolved once all
									' tables are loaded.
									SupprTaxoDuq = True
								End If
							End If
						End If
					End If
					k2 = Val(fTR.ReadLine())
					sDELIM = fTR.ReadLine()
					sDELIM0 = ""
					' The column-name line decides the delimiter: "ª" is used when present,
					' otherwise a tab. If neither is found, the import stops.
					If InStr(sDELIM, "ª") > 0 Then
						' ok c'est le cas normal
						sDELIM0 = "ª"
					ElseIf InStr(sDELIM, vbTab) > 0 Then
						sDELIM0 = vbTab
					End If

					If sDELIM0 = "" Then
						sErr = "Table " & sTable & " - délimiteur inconnu !"
						GoTo FINImportTables
					End If
					sDELIM = Replace(sDELIM, sDELIM0, ",")
					xArr = Split(sDELIM, ",")
					kg = xArr.Length
					For g = 0 To kg - 1
						' For each column, Arr4 holds the type code that VON and PGCopy format
						' values by, with string columns suffixed by NumCol. ArrBoo flags columns
						' listed in gListOfNeverNulls.
						Arr4(g) = TypeOfColumn(xArr(g), NumCol, "System.String")
						If Arr4(g) = "S" Then Arr4(g) = "S" & NumCol.ToString
						ArrBoo(g) = False
						If IsAmong(xArr(g), gListOfNeverNulls) Then ArrBoo(g) = True
					Next
					TextQualifier = ""
					ColAbbr = 0
					' ColAbbr is the column the commune filter reads. It is 0, the first column,
					' for tables other than RNF_CHOI.
					If sTable = "RNF_CHOI" Then ColAbbr = Array.IndexOf(xArr, "CHOI_ABBR")
					TaxoExact = False
					If sTable = "SYS_TRIG" Then TaxoExact = True
					i = 0
					sbb = New StringBuilder
					' Per-table tab-separated file in appUserFolder. It holds the current batch in
					' the format the PGSQLWEB COPY upload sends.
					sFile = BackSlashed(appUserFolder) & LCase(sTable & ".txt")
					swA = New StreamWriter(sFile, False, utf8WithoutBom)
					If fMDI Is Nothing Then OKShowProgress = False
					If OKShowProgress Then
						fMDI.ProPCent.Value = 0
						fMDI.ProPCent.Visible = True
					End If
					For m = 1 To k2

						xEnreg = fTR.ReadLine()
						xArrVal = Split(xEnreg, sDELIM0)
						' A row with a different field count than the header aborts the import.
						' The row's first field is given in the message.
						If xArrVal.Length <> kg Then
							sErr = "Erreur ImportTables pour " & sTable & " ligne " & xArrVal(0)
							GoTo FINImportTables
						End If
						isNEWR = True
						If DepartChoisi <> "" Then
							isNEWR = False
							sfich = xArrVal(ColAbbr)
							' The row is kept only when its first two characters match the chosen
							' code. For example, "01…" matches "(01 ".
							If "(" & Mid(sfich, 1, 2) & " " = DepartChoisi Then isNEWR = True
						End If
						If isNEWR Then
							i = i + 1
							' Without FROMSCRATCH or QUERY, any existing row with the same key is
							' deleted before the new one is inserted, so re-importing replaces
							' rows instead of duplicating them. The key is the table's _ID column,
							' or a combination of columns for PCOL, DESC, TRIG, TDAT and UDAT.
							If OKChangeSQLtype = False Then
								Select Case sTable
									Case "RNF_CHOI", "RNF_HABI", "RNF_RELV", "RNF_SITE", "RNF_SRCE", "SYS_VERS"
										SupprTaxoDuq = True
										ColPosit = Array.IndexOf(xArr, sTable0 & "_ID")
										ColIdPK = xArr(ColPosit)
										xch6 = xArrVal(ColPosit)
										' Numeric keys go through IntegerLiteral. Text keys in the
										' next case are quoted with their single quotes doubled.
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM " & sTable, sTable0 & "_ID = " & IntegerLiteral(xch6), False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM " & sTable, sTable0 & "_ID = " & IntegerLiteral(xch6), False)
										End If
									Case "RNF_LIST", "RNF_USER"
										ColPosit = Array.IndexOf(xArr, sTable0 & "_ID")
										ColIdPK = xArr(ColPosit)
										xch6 = xArrVal(ColPosit)
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM " & sTable, sTable0 & "_ID = '" & Replace(xch6, "'", "''") & "'", False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM " & sTable, sTable0 & "_ID = '" & Replace(xch6, "'", "''") & "'", False)
										End If
									Case "RNF_PCOL"
										SupprTaxoDuq = True
										UserOld = Replace(xArrVal(Array.IndexOf(xArr, "PCOL_FORMUL")), "'", "''")
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM RNF_PCOL", "PCOL_FORMUL = '" & UserOld & "'", False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM RNF_PCOL", "PCOL_FORMUL = '" & UserOld & "'", False)
										End If

									Case "SYS_DESC"
										UserOld = Replace(xArrVal(Array.IndexOf(xArr, "D_FORM")), "'", "''")
										Arr6 = Replace(xArrVal(Array.IndexOf(xArr, "D_CONTROL")), "'", "''")
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM SYS_DESC", "D_FORM = '" & UserOld & "' AND D_CONTROL = '" & Arr6 & "'", False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM SYS_DESC", "D_FORM = '" & UserOld & "' AND D_CONTROL = '" & Arr6 & "'", False)
										End If

									Case "SYS_TRIG"
										UserOld = Replace(xArrVal(Array.IndexOf(xArr, "T_FORM")), "'", "''")
										Arr6 = Replace(xArrVal(Array.IndexOf(xArr, "T_CONTROL")), "'", "''")
										Dim TrigValOld As String = Replace(xArrVal(Array.IndexOf(xArr, "T_TRIGVAL")), "'", "''")
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = '" & UserOld & "' AND T_CONTROL = '" & Arr6 & "' AND T_TRIGVAL = '" & TrigValOld & "'", False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM SYS_TRIG", "T_FORM = '" & UserOld & "' AND T_CONTROL = '" & Arr6 & "' AND T_TRIGVAL = '" & TrigValOld & "'", False)
										End If

									Case "RNF_TDAT"
										If dbSys = "JETMDB" Or dbSys = "JETMDBTAXO" Then
											' RNF_TDAT is handled only on Jet targets. Other
											' systems show a message and end the import.
											xResult = ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM RNF_TDAT", "", True)
											Dim TdatTaxoId As String = xArrVal(Array.IndexOf(xArr, "TDAT_TAXO_ID"))
											Dim TdatChoiId As String = xArrVal(Array.IndexOf(xArr, "TDAT_CHOI_ID"))
											Dim TdatNom As String = xArrVal(Array.IndexOf(xArr, "TDAT_NOM"))
											xResult = ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM RNF_TDAT", "TDAT_TAXO_ID = " & IntegerLiteral(TdatTaxoId) & " AND TDAT_CHOI_ID = " & IntegerLiteral(TdatChoiId) & " AND TDAT_NOM = " & SON(TdatNom, False), False)
											If xResult <> "0" Then
												xResult = ActionNonQuery("JETMDBTAXO", "DELETE FROM RNF_TDAT", "TDAT_TAXO_ID = " & IntegerLiteral(TdatTaxoId) & " AND TDAT_CHOI_ID = " & IntegerLiteral(TdatChoiId) & " AND TDAT_NOM = " & SON(TdatNom, False), False)
											End If
										Else
											MsgBox("Cas non prévu. S'adresser au support", MsgBoxStyle.Information, "INFO")
											GoTo FINImportTables
										End If
									Case "RNF_UDAT"
										Dim UdatTaxoId As String = xArrVal(Array.IndexOf(xArr, "UDAT_TAXO_ID"))
										Dim UdatChoiId As String = xArrVal(Array.IndexOf(xArr, "UDAT_CHOI_ID"))
										xResult = ActionScalar(dbSys, "SELECT COUNT(*) FROM RNF_UDAT", "UDAT_TAXO_ID = " & IntegerLiteral(UdatTaxoId) & " AND UDAT_CHOI_ID = " & IntegerLiteral(UdatChoiId), False)
										If xResult <> "0" Then
											xResult = ActionNonQuery(dbSys, "DELETE FROM RNF_UDAT", "UDAT_TAXO_ID = " & IntegerLiteral(UdatTaxoId) & " AND UDAT_CHOI_ID = " & IntegerLiteral(UdatChoiId), False)
										End If

								End Select
							Else
								' pas de trigger
							End If
							' A key value of -1 requests a new identifier. An auto-increment table
							' gets it from the database by leaving the key column out. Any other
							' table gets MAX(key)+1, with a floor of 1000, or 101000 for RNF_CHOI.
							OKAutoInc = AutoIncrement(dbSys, sTable)
							Dim ColSkip As Integer = -1
							If xch6 = "-1" Then
								If OKAutoInc = False Then
									AvValMaxInt = ActionScalar(dbSys, "SELECT MAX(" & ColIdPK & ") FROM " & sTable, "", False)
									g = 1000 ' c'est quand même un cas général afin de réserver les codes < 1000 aux tables PG ou Access suffisant pour tous nos besoins
									If sTable = "RNF_CHOI" Then g = 101000
									' Worked example: a max of 250 or an empty table gives Val
									' below 1000, so 1000 is used. A max of 1500 gives 1501.
									If Val(AvValMaxInt) < g Then
										AvValMaxInt = Format(g)
									Else
										AvValMaxInt = Format(Val(AvValMaxInt) + 1)
									End If
									xArrVal(ColPosit) = AvValMaxInt
								Else
									ColSkip = ColPosit
								End If
							End If

							ch6 = ""
							xEnreg = ""
							qu = ""
							nnr = ""
							sVal = ""
							' Each kept column adds to both the INSERT text, through VON, and the
							' tab-separated COPY line, through PGCopy. This keeps both outputs in
							' the same column order. Columns with a blank name, and the skipped
							' auto-increment key, are left out of both.
							For g = 0 To kg - 1
								If xArr(g) <> "" AndAlso g <> ColSkip Then
									xEnreg = xEnreg & ch6 & VON(xArrVal(g), Arr4(g), ArrBoo(g), TaxoExact)
									sVal = sVal & ch6 & xArr(g)
									ch6 = ","

									nnr = nnr & qu & PGCopy(xArrVal(g), Arr4(g), ArrBoo(g))
									qu = vbTab
								End If
							Next
							' Statements are concatenated, each ending with Chr(165), and sent
							' together as one batch.
							sbb.Append("INSERT INTO " & sTable & " (" & sVal & ") VALUES (" & xEnreg & ")" & Chr(165))
							swA.WriteLine(nnr)
						End If
						' Flushes after every 5000 kept rows, or on the last input row, provided
						' at least one row was kept. The writer is closed first so that the COPY
						' upload reads a complete file.
						If ((i Mod 5000 = 0) Or m = k2) And i > 0 Then
							swA.Close()
							rep = ""
							If sTable = "RNF_TAXO" Or sTable = "RNF_TDAT" Then
								If dbSys = "JETMDB" Or dbSys = "JETMDBTAXO" Then
									sCmd = sbb.ToString()
									rep = ActionMultipleNonQuery("JETMDBTAXO", sCmd, False)
								ElseIf dbSys = "PGSQLLOC" Then
									sCmd = sbb.ToString()
									' PostgreSQL names carry a schema prefix, added by textual
									' replacement of the table name in the batch.
									sCmd = Replace(sCmd, sTable, "serenarefe." & sTable)
									rep = ActionMultipleNonQuery(dbSys, sCmd, False)
								ElseIf dbSys = "PGSQLWEB" Then
									' The upload service receives the content of databasePath, the
									' target table in lower case, the batch file and "$NULL" as
									' its null marker.
									sfich = My.Computer.FileSystem.ReadAllText(databasePath, Encoding.UTF8)
									rep = ServiceInsertByCopy(sfich, "serenarefe." & LCase(sTable), sFile, "$NULL")
									If rep <> "" Then
										sErr = rep
										fMDI.ProPCent.Value = 0
										fMDI.ProPCent.Visible = False
										fMDI.ProPCent.Refresh()
										exMsg = ErrExplain("ModLib ImportTables 1", "ERREUR ServiceInsertByCopy - " & rep, "Notrace", "")
									End If
								End If
							Else
								If dbSys = "JETMDB" Then
									sCmd = sbb.ToString()
									rep = ActionMultipleNonQuery(dbSys, sCmd, False)
								ElseIf dbSys = "PGSQLLOC" Then
									sCmd = sbb.ToString()
									sCmd = Replace(sCmd, sTable, gPgSchema & "." & sTable)
									rep = ActionMultipleNonQuery(dbSys, sCmd, False)
								ElseIf dbSys = "PGSQLWEB" Then
									sfich = My.Computer.FileSystem.ReadAllText(databasePath, Encoding.UTF8)
									rep = ServiceInsertByCopy(sfich, gPgSchema & "." & LCase(sTable), sFile, "$NULL")
									If rep <> "" Then
										sErr = rep
										fMDI.ProPCent.Value = 0
										fMDI.ProPCent.Visible = False
										fMDI.ProPCent.Refresh()
										exMsg = ErrExplain("ModLib ImportTables 2", "ERREUR ServiceInsertByCopy - " & rep, "Notrace", "")
									End If
								End If
							End If
							' Errors from each batch are collected in rs and become the returned
							' error at the end, instead of stopping the import.
							If rep <> "" Then rs = rs & rep & vbCrLf
							sbb.Clear()
							' Reopening with append False truncates the file, so the next batch
							' starts empty.
							swA = New StreamWriter(sFile, False, utf8WithoutBom)
						End If
						If OKShowProgress Then
							' Dividing by k2+1 keeps the bar below 100. For example, k2=99 and
							' m=99 gives 99.
							fMDI.ProPCent.Value = CInt((m * 100) / (k2 + 1))
							fMDI.ProPCent.Refresh()
						End If
					Next
					swA.Close()
					If OKShowProgress Then
						fMDI.ProPCent.Value = 0
						fMDI.ProPCent.Visible = False
						fMDI.ProPCent.Refresh()
						MDIMsg("", "")
					End If
				End If
			Next
			fTR.Close()
			TryToKill(BackSlashed(sFolder) & f00)
			If rs <> "" Then sErr = rs
			' After all tables are loaded, trigger values are re-identified and the CHOI data is
			' restored when any choice-related table was touched.
			If SupprTaxoDuq Then
				TrigvalIdentify()
				rep = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
			End If

		Catch ex As Exception
			' Any exception is logged and its message returned, and loading stops where it was.
			exMsg = ErrExplain("ModLib ImportTables", ex.Message, ex.StackTrace, "")
			sErr = ex.Message
		Finally
			If fTR1 IsNot Nothing Then fTR1.Dispose()
			If fTR IsNot Nothing Then fTR.Dispose()
			If fTW IsNot Nothing Then fTW.Dispose()
			If swA IsNot Nothing Then swA.Dispose()
			' The Finally block also runs on the GoTo exits, so the temporary flattened file is
			' deleted even on early abort.
			If f00 <> "" AndAlso fTW IsNot Nothing AndAlso File.Exists(BackSlashed(sFolder) & f00) Then TryToKill(BackSlashed(sFolder) & f00)
		End Try
FINImportTables:
		ImportTables = sErr

	End Function

	''' <summary>
	''' Turns text into a SQL integer literal. It trims the text, parses it as a Long with invariant
	''' culture, and returns its digits, or NULL when parsing fails. For example, " 42 " gives 42,
	''' and "abc" or Nothing gives NULL.
	''' </summary>
	Private Function IntegerLiteral(sValue As String) As String
		Dim n As Long
		If sValue IsNot Nothing AndAlso Long.TryParse(sValue.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, n) Then
			Return n.ToString(CultureInfo.InvariantCulture)
		End If
		Return "NULL"
	End Function


End Module
