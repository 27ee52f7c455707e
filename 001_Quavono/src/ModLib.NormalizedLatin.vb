' Utility routines for a Jet taxonomy database and the program's own source tree. GetLineCount
' counts lines in files next to the executable and writes a per-file report. The Refresh routines
' read every taxon row and compute a value from the Latin name or the classification columns. They
' then either write that value back to a column or export it to a text file. The database routines
' share one pattern: wait cursor and status text in fMDI, optional progress bar, the work itself,
' then a closing message held for two seconds before being cleared.
Option Strict Off
Option Explicit On

Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel
Imports System
Imports System.IO
Imports System.Text
Imports System.Net.Mail
Imports System.DirectoryServices
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Npgsql
Imports Ionic.Zip
Imports System.Data.SQLite
Imports System.Web
Imports LidorSystems.IntegralUI
Imports System.Timers
Imports ConversApi3

Partial Module ModLib

   ''' <summary>
   ''' Returns the total line count of every file in the application folder whose name matches the
   ''' pattern sTyp. It also writes one "fullpath&lt;TAB&gt;lines" line per file to sfile,
   ''' overwriting it as UTF-8.
   ''' </summary>
   Function GetLineCount(sTyp As String, sfile As String) As Integer

      Using writer As New System.IO.StreamWriter(sfile, False, Encoding.UTF8)

         Dim ChaineDefaut As String
         Dim p As Integer

         ' Keeps the executable path up to and including the backslash before "bin". For example
         ' "C:\app\bin\Debug\x.exe" gives p at "\bin" and Mid(…,1,p) yields "C:\app\". Without
         ' "\bin" the path is left unchanged.
         ChaineDefaut = Application.ExecutablePath
         p = InStr(ChaineDefaut, "\bin")
         If p <> 0 Then ChaineDefaut = Mid(ChaineDefaut, 1, p)

         Dim ListFichier As New ArrayList(900)
         Dim NbrLigne As Integer = 0
         Dim tabExt() As String = New String() {sTyp}
         Dim XX As String
         Dim tabPath() As String = New String() {ChaineDefaut}

         For Each XX In tabPath
            Dim TheDi As New DirectoryInfo(XX)
            Dim FuU As FileInfo
            Dim B As String
            For Each B In tabExt
               ' GetFiles with only a pattern searches the top directory alone, so files in
               ' subfolders are not counted.
               For Each FuU In TheDi.GetFiles(B)
                  ListFichier.Add(FuU.FullName)
                  Using reader As New StreamReader(FuU.FullName, Encoding.UTF8)

                     ' p is reused here as the per-file counter, after its earlier use as a string
                     ' position.
                     p = 0
                     While (reader.ReadLine() IsNot Nothing)
                        p += 1
                        NbrLigne += 1
                     End While
                     writer.WriteLine(FuU.FullName + vbTab + Format(p, ""))

                     reader.Close()
                  End Using
               Next FuU
            Next
         Next XX

         writer.Close()

         Return NbrLigne
      End Using


   End Function

   ''' <summary>
   ''' Recomputes the normalized Latin name of every OBVEVIO_TAXO row and stores it in TAXO_TEMP2,
   ''' updating only rows whose stored value differs.
   ''' </summary>
   Sub RefreshNormalizedLatin()

      Dim V, sqlWhere As String
      Dim sqlSel As String
      Dim taXNor, LiNum As String
      Dim I, DxRe As Integer

      sqlSel = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_TEMP2,TAXO_CATEG_CHOI_ID,TAXO_VALI_CHOI_ID"

      V = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;" & "Jet OLEDB:Database Password = " & itemdb
      Dim OleConX As New OleDbConnection(V)
      OleConX.Open()

      MouseWait()
      fMDI.ProPCent.Value = 0
      fMDI.ProPCent.Visible = True
      fMDI.Refresh()
      MDIMsg("Recalcul des noms latins normalisés ... (attendre)", "")

      ' The row count is taken up front so the progress bar can show a percentage while the reader
      ' streams rows.
      DxRe = Val(ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM OBVEVIO_TAXO", "", True))
      I = 0


      Using CmDx = New OleDbCommand("SELECT " & sqlSel & " FROM OBVEVIO_TAXO", OleConX)
         Using RdX = CmDx.ExecuteReader
            While RdX.Read
               ' The third TaxNorm argument is False here, whereas the canonical routines pass
               ' True, so the two columns are computed with different options.
               taXNor = TaxNorm(Trim(SnN(RdX!TAXO_LATIN_C)), True, False)
               I += 1

               If SnN(RdX!TAXO_TEMP2) <> taXNor Then
                  sqlWhere = "TAXO_ID = " & LnN(RdX!TAXO_ID)
                  ' The update goes through ActionNonQuery on the "JETMDBTAXO" target, not through
                  ' OleConX, so it does not use the connection the open reader holds.
                  LiNum = ActionNonQuery("JETMDBTAXO", "UPDATE OBVEVIO_TAXO SET TAXO_TEMP2= " & SON(taXNor, False) & " ", sqlWhere, True)
               End If
               ' Clamps the counter so the percentage cannot pass 100 if rows were added after the
               ' count. With DxRe = 2500, I = 1000 gives 40 and I = 2000 gives 80.
               If I > DxRe Then I = DxRe
               ' The bar is refreshed only every 1000 rows to keep UI work small against the row
               ' loop.
               If I Mod 1000 = 0 Then
                  fMDI.ProPCent.Value = (I * 100) / DxRe
                  fMDI.ProPCent.Refresh()
               End If
            End While
         End Using
      End Using

      fMDI.ProPCent.Visible = False

      OleConX.Close()
      MDIMsg("... Recalcul terminé", "")
      ' DoEvents lets the final message paint before the two-second pause, after which the status
      ' line is cleared.
      System.Windows.Forms.Application.DoEvents()
      Thread.Sleep(2000)
      MDIMsg("", "")
      MouseBack()

   End Sub

   ''' <summary>
   ''' Exports, for each OBVEVIO_TAXO row, the TAXO_ID and its normalized Latin name as a
   ''' tab-separated line in taxnorm.txt. The database is not modified.
   ''' </summary>
   Sub RefreshTaxNorm()

      Dim V As String
      Dim sqlSel As String
      Dim taXNor As String
      Dim I, DxRe As Integer

      sqlSel = "TAXO_ID,TAXO_LATIN_C"

      V = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;" & "Jet OLEDB:Database Password = " & itemdb
      Dim OleConX As New OleDbConnection(V)
      OleConX.Open()

      MouseWait()
      fMDI.ProPCent.Value = 0
      fMDI.ProPCent.Visible = True
      fMDI.Refresh()
      MDIMsg("Recalcul des noms latins normalisés ... (attendre)", "")

      ' A fixed total is used as the progress divisor instead of a COUNT query, and the clamp
      ' below keeps the bar at 100 or less.
      DxRe = 614223
      I = 0

      ' The export file is overwritten each run and encoded as ISO-8859-1, not UTF-8 as in
      ' GetLineCount.
      Dim writer As New System.IO.StreamWriter(dataUserFolder & "taxnorm.txt", False, Encoding.GetEncoding("iso-8859-1"))
      Using CmDx = New OleDbCommand("SELECT " & sqlSel & " FROM OBVEVIO_TAXO", OleConX)
         Using RdX = CmDx.ExecuteReader
            While RdX.Read
               taXNor = TaxNorm(Trim(SnN(RdX!TAXO_LATIN_C)), True, False)
               I += 1
               writer.WriteLine(SnN(RdX!TAXO_ID) & vbTab & taXNor)

               If I > DxRe Then I = DxRe
               If I Mod 1000 = 0 Then
                  fMDI.ProPCent.Value = (I * 100) / DxRe
                  fMDI.ProPCent.Refresh()
               End If

            End While
         End Using

      End Using
      ' Closing the writer flushes its buffered output to disk.
      writer.Close()

      fMDI.ProPCent.Visible = False

      OleConX.Close()
      MDIMsg("... Calcul terminé", "")
      System.Windows.Forms.Application.DoEvents()
      Thread.Sleep(2000)
      MDIMsg("", "")
      MouseBack()

   End Sub

   ''' <summary>
   ''' Computes the canonical normalized Latin name for each TAXOX row and stores it in TAXO_TEMP3.
   ''' It works in two phases on one connection: read everything first, then update row by row.
   ''' </summary>
   Sub RefreshCanonicalLatin()

      Dim V, sSQL, sqlWhere, taXNor As String
      Dim LiNum, Kk As Integer
      Dim BAKids As New List(Of String)
      Dim BAKlatNom As New List(Of String)

      ' Any exception is shown in a message box, after which the closing status messages and
      ' cursor reset still run.
      Try
         taXNor = "C:\DATA___MANAGEMENT\_INPN\TAXREF18\"
         V = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & taXNor & "TAXREF18a.mdb;Persist Security Info=False"
         Using OleConX As New OleDbConnection(V)
            OleConX.Open()

            MouseWait()
            MDIMsg("Recalcul des noms latins canoniques ... (attendre)", "")

            ' IDs and names are collected into two parallel lists. Index n of BAKids belongs with
            ' index n of BAKlatNom, so both must be appended together.
            Using cmd2 = New OleDbCommand("SELECT ID, TAXO_LATIN_C FROM TAXOX", OleConX)
               Using rdr = cmd2.ExecuteReader()
                  While rdr.Read()
                     Kk = LnN(rdr.Item("ID"))
                     taXNor = TaxNorm(Trim(SnN(rdr.Item("TAXO_LATIN_C"))), True, True)
                     BAKids.Add(Kk.ToString)
                     BAKlatNom.Add(taXNor)
                  End While
               End Using
            End Using

            ' Updates start only after the reader has been disposed, so each UPDATE runs on
            ' OleConX with no reader still open.
            For LiNum = 0 To BAKlatNom.Count - 1
               sqlWhere = BAKids(LiNum)
               taXNor = BAKlatNom(LiNum)
               ' The ID is concatenated straight into the WHERE clause. It came from LnN and then
               ' ToString, so it is a plain integer literal.
               sSQL = "UPDATE TAXOX SET TAXO_TEMP3 = " & SON(taXNor, False) & " WHERE ID = " & sqlWhere
               Using cmd_insert = New OleDbCommand(sSQL, OleConX)
                  cmd_insert.ExecuteNonQuery()
               End Using
            Next LiNum
            OleConX.Close()
         End Using

      Catch ex As Exception
         MsgBox(ex.Message)
      End Try

      MDIMsg("... Recalcul terminé", "")
      System.Windows.Forms.Application.DoEvents()
      Thread.Sleep(2000)
      MDIMsg("", "")
      MouseBack()

   End Sub

   ''' <summary>
   ''' Same two-phase canonical-name pass as RefreshCanonicalLatin, applied to TREF18 with TAXO_ID
   ''' as key. Progress is shown only during the read phase, and errors are not caught here.
   ''' </summary>
   Sub RefreshTaxNormCanon()

      Dim V, Sttt, sSQL, sqlWhere As String
      Dim sqlSel As String
      Dim taXNor As String
      Dim taXId As Integer
      Dim I As Integer
      Dim BAKids As New List(Of String)
      Dim BAKTypDd As New List(Of String)
      Dim BAKlatNom As New List(Of String)

      sqlSel = "TAXO_ID,TAXO_LATIN_C"

      taXNor = "C:\DATA___MANAGEMENT\_INPN\TAXREF18\"
      V = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & taXNor & "TAXREF18b.mdb;Persist Security Info=False;" & "Jet OLEDB:Database Password = " & itemdb
      Dim OleConX As New OleDbConnection(V)
      OleConX.Open()

      MouseWait()
      fMDI.ProPCent.Value = 0
      fMDI.ProPCent.Visible = True
      fMDI.Refresh()
      MDIMsg("Recalcul des noms latins normalisés ... (attendre)", "")

      I = 0
      ' Rows are read in TAXO_ID order, so the updates below are also issued in ascending ID
      ' order.
      Using cmd2 = New OleDbCommand("SELECT " & sqlSel & " FROM TREF18 ORDER BY TAXO_ID", OleConX)
         Using rdr = cmd2.ExecuteReader()
            While rdr.Read()
               taXId = LnN(rdr.Item("TAXO_ID"))

               taXNor = TaxNorm(Trim(SnN(rdr.Item("TAXO_LATIN_C"))), True, True)
               I += 1

               BAKids.Add(taXId.ToString)
               BAKTypDd.Add(Sttt)
               BAKlatNom.Add(taXNor)
               If I Mod 1000 = 0 Then
                  ' Math.Min caps the bar at 100 because the divisor is a fixed figure, not a
                  ' counted total.
                  fMDI.ProPCent.Value = Math.Min(100, (I * 100) / 770000)
                  fMDI.ProPCent.Refresh()
               End If
            End While
         End Using
      End Using

      ' The bar is hidden before the update loop, so that phase runs with only the status message
      ' and wait cursor visible.
      fMDI.ProPCent.Visible = False

      For I = 0 To BAKids.Count - 1
         sqlWhere = BAKids(I)
         Sttt = BAKTypDd(I)
         taXNor = BAKlatNom(I)
         sSQL = "UPDATE TREF18 SET TAXO_TEMP3 = " & SON(taXNor, False) & " WHERE TAXO_ID = " & sqlWhere
         Using cmd_insert = New OleDbCommand(sSQL, OleConX)
            cmd_insert.ExecuteNonQuery()
         End Using
      Next I

      OleConX.Close()
      MDIMsg("... Calcul terminé", "")
      System.Windows.Forms.Application.DoEvents()
      Thread.Sleep(2000)
      MDIMsg("", "")
      MouseBack()

   End Sub

   ''' <summary>
   ''' Assigns each TREF18 row that has a CD_NOM a category id in TAXO_CATEG_CHOI_ID. The id comes
   ''' from its kingdom, phylum, class, order, family and group columns, and the count of updated
   ''' rows is shown at the end.
   ''' </summary>
   Sub RefreshTaxoCateg()

      Dim thisX, thisI, sSQL, sqlWhere, taXDb As String
      Dim Regne, Phylum, Classe, Group2_Inpn, Ordre, Famille, Group1_Inpn As String
      Dim thisK, thisV, PxCa As Integer
      Dim BAKids As New List(Of String)
      Dim BAKTXV As New List(Of String)

      Dim sqlSel As String

      sqlSel = "TAXO_ID,CD_NOM,REGNE,PHYLUM,CLASSE,GROUP2_INPN,ORDRE,FAMILLE,GROUP1_INPN"


      taXDb = "C:\DATA___MANAGEMENT\_INPN\TAXREF18\"
      thisX = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & taXDb & "TAXREF18b.mdb;Persist Security Info=False;" & "Jet OLEDB:Database Password = " & itemdb
      Dim OleConX As New OleDbConnection(thisX)
      OleConX.Open()

      MouseWait()

      MDIMsg("Calcul des catégories ... (attendre)", "")
      Using cmd2 = New OleDbCommand("SELECT " & sqlSel & " FROM TREF18 WHERE CD_NOM IS NOT NULL ORDER BY TAXO_ID", OleConX)
         Using rdr = cmd2.ExecuteReader()
            While rdr.Read()
               thisK = LnN(rdr.Item("TAXO_ID"))
               Regne = Trim(SnN(rdr.Item("REGNE")))
               Phylum = Trim(SnN(rdr.Item("PHYLUM")))
               Classe = Trim(SnN(rdr.Item("CLASSE")))
               Group2_Inpn = Trim(SnN(rdr.Item("GROUP2_INPN")))
               Ordre = Trim(SnN(rdr.Item("ORDRE")))
               Famille = Trim(SnN(rdr.Item("FAMILLE")))
               Group1_Inpn = Trim(SnN(rdr.Item("GROUP1_INPN")))

               ' Every test below assigns rather than returns, so the last matching rule wins and
               ' the order of these lines sets precedence. For example, Regne "Plantae" with
               ' Group1_Inpn "Bryophytes" ends as 100225, not 100161.
               thisV = 0
               If Regne = "Fungi" Then thisV = 100160
               If Regne = "Plantae" Then thisV = 100161
               If Phylum = "Mollusca" Then thisV = 100162
               If Classe = "Arachnida" Then thisV = 100163
               If Group2_Inpn = "Myriapodes" Then thisV = 100164
               If Group2_Inpn = "Crustacés" Then thisV = 100165
               If Ordre = "Collembola" Then thisV = 100166
               If Ordre = "Zygentoma" Then thisV = 100167
               If Ordre = "Ephemeroptera" Then thisV = 100168
               If Ordre = "Plecoptera" Then thisV = 100169
               If Ordre = "Dermaptera" Then thisV = 100170
               If Ordre = "Megaloptera" Then thisV = 100171
               If Ordre = "Mecoptera" Then thisV = 100172
               If Ordre = "Siphonaptera" Then thisV = 100173
               If Phylum = "Bryozoa" Then thisV = 100174
               If Ordre = "Raphidioptera" Then thisV = 100175
               If Ordre = "Neuroptera" Then thisV = 100176
               If Ordre = "Blattodea" Then thisV = 100177
               If Ordre = "Mantodea" Then thisV = 100177
               If Phylum = "Chaetognatha" Then thisV = 100178
               If Ordre = "Trichoptera" Then thisV = 100179
               If Ordre = "Odonata" Then thisV = 100180
               If Ordre = "Orthoptera" Then thisV = 100181
               If Classe = "Pycnogonida" Then thisV = 100182
               If Ordre = "Hymenoptera" Then thisV = 100183
               If Ordre = "Coleoptera" Then thisV = 100184
               If Ordre = "Lepidoptera" Then thisV = 100185
               If Ordre = "Diptera" Then thisV = 100186
               If Group2_Inpn = "Poissons" Then thisV = 100187
               If Classe = "Amphibia" Then thisV = 100188
               If Group2_Inpn = "Reptiles" Then thisV = 100189
               If Classe = "Aves" Then thisV = 100190
               If Classe = "Mammalia" Then thisV = 100192
               If Phylum = "Annelida" Then thisV = 100193
               If Ordre = "Hemiptera" Then thisV = 100194
               If Phylum = "Brachiopoda" Then thisV = 100195
               If Regne = "Protozoa" Then thisV = 100199
               If Phylum = "Rotifera" Then thisV = 100200
               If Phylum = "Cnidaria" Then thisV = 100201
               If Ordre = "Thysanoptera" Then thisV = 100202
               If Classe = "Leptocardii" Then thisV = 100203
               If Classe = "Appendicularia" Then thisV = 100204
               If Classe = "Ascidiacea" Then thisV = 100204
               If Classe = "Thaliacea" Then thisV = 100204
               If Phylum = "Ctenophora" Then thisV = 100205
               If Phylum = "Echinodermata" Then thisV = 100206
               If Phylum = "Hemichordata" Then thisV = 100207
               If Phylum = "Nematoda" Then thisV = 100208
               If Phylum = "Nemertea" Then thisV = 100209
               If Phylum = "Phoronida" Then thisV = 100210
               If Phylum = "Platyhelminthes" Then thisV = 100211
               If Phylum = "Porifera" Then thisV = 100212
               If Phylum = "Sipuncula" Then thisV = 100213
               If Phylum = "Tardigrada" Then thisV = 100214
               If Ordre = "Protura" Then thisV = 100215
               If Ordre = "Diplura" Then thisV = 100216
               If Ordre = "Phasmida" Then thisV = 100217
               If Famille = "Echinophthiriidae" Then thisV = 100218
               If Famille = "Haematopinidae" Then thisV = 100218
               If Famille = "Hoplopleuridae" Then thisV = 100218
               If Famille = "Pediculidae" Then thisV = 100218
               If Famille = "Polyplacidae" Then thisV = 100218
               If Famille = "Pthiridae" Then thisV = 100218
               If Phylum = "Gastrotricha" Then thisV = 100219
               If Group1_Inpn = "Bryophytes" Then thisV = 100225
               If Ordre = "Psocodea" Then thisV = 100226
               If Regne = "Archaea" Then thisV = 100227
               If Regne = "Chromista" Then thisV = 100228
               If Regne = "Bacteria" Then thisV = 100229
               If Ordre = "Strepsiptera" Then thisV = 100231

               ' The Animalia catch-all applies only when no earlier rule matched. An animal whose
               ' Ordre is "Coleoptera" keeps 100184, while an unmatched animal gets 100196.
               If Regne = "Animalia" And thisV = 0 Then thisV = 100196
               ' These two group tests come last, so they override everything above. A row with
               ' Regne "Fungi" and Group2_Inpn "Lichens" ends as 100191.
               If Group2_Inpn = "Lichens" Then thisV = 100191
               If Group1_Inpn = "Virus" Then thisV = 100230

               ' A row matching no rule and not in Animalia keeps 0, and 0 is written to the
               ' column like any other value.
               BAKids.Add(thisK.ToString)
               BAKTXV.Add(thisV.ToString)
            End While
         End Using
      End Using

      ' The updates run after the reader has been disposed, reusing the same connection, with one
      ' UPDATE per collected row.
      For PxCa = 0 To BAKids.Count - 1
         sqlWhere = BAKids(PxCa)
         thisI = BAKTXV(PxCa)
         sSQL = "UPDATE TREF18 SET TAXO_CATEG_CHOI_ID = " & thisI & " WHERE TAXO_ID = " & sqlWhere
         Using cmd_insert = New OleDbCommand(sSQL, OleConX)
            cmd_insert.ExecuteNonQuery()
         End Using
      Next PxCa

      ' Shows how many rows were read and updated, which is every TREF18 row with a non-null
      ' CD_NOM.
      MsgBox(BAKids.Count, MsgBoxStyle.Information, "INFO")

      OleConX.Close()
      MDIMsg("... Calcul terminé", "")
      System.Windows.Forms.Application.DoEvents()
      Thread.Sleep(2000)
      MDIMsg("", "")
      MouseBack()

   End Sub


End Module
