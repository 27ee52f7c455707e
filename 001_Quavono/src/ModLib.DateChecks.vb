Option Compare Binary
Option Explicit On

Imports System.DirectoryServices
Imports System.Text.RegularExpressions
Imports C1.C1Excel
Imports Ionic.Zip
Imports System.Web
Imports System.Globalization


Partial Module ModLib
	Function Colleague(ByVal sMyUserID As String, ByVal sOtherUserID As String) As Boolean
		' compare 2 user id, returns true if they are the same or share a group code

		Colleague = False
		If sMyUserID = sOtherUserID Then Colleague = True : Exit Function
		Dim iPosMy, iPosOther, iMy, iOther As Integer
		Dim saMy(), saOther() As String
		iPosMy = InStr(sMyUserID, "#") : iPosOther = InStr(sOtherUserID, "#")
		' Without "#" on both sides, only identical ids count as colleagues.
		If iPosMy = 0 Or iPosOther = 0 Then Exit Function
		' Groups are the pieces after the first "#": "jdupont#ab#cd" and "mmartin#cd" are
		' colleagues through "cd".
		saMy = Split(Mid$(sMyUserID, iPosMy + 1, Len(sMyUserID) - iPosMy), "#")
		saOther = Split(Mid$(sOtherUserID, iPosOther + 1, Len(sOtherUserID) - iPosOther), "#")
		For iMy = 0 To saMy.Length - 1
			For iOther = 0 To saOther.Length - 1
				If saMy(iMy) <> "" AndAlso saOther(iOther) = saMy(iMy) Then Colleague = True : Exit Function
			Next
		Next
	End Function


	''' <summary>
	''' Returns every rule broken, concatenated in one string, or "" when all pass; an unknown mode
	''' also returns "".
	''' </summary>
	Function CheckCodeSpelling(ByVal sVar As String, ByVal sMode As String) As String
		' Renvoie un code d'erreur avec explications si le contenu de sVar ne respecte pas la nomenclature
		' La chaîne renvoyée est "" ou le message d'explication

		Dim s As String = ""
		Dim msg As String = ""
		Dim iTot, iPos, iErr, iChr As Integer

		iTot = Len(sVar)
		Select Case sMode

			Case "USERID"
				' The exact code "admin" skips every rule below.
				If sVar = "admin" Then CheckCodeSpelling = "" : Exit Function

				' Cas des codes groupes
				iPos = InStr(sVar, "#")
				If iPos = 0 Then
					' Cas d'un seul code
					If iTot < 6 Then msg = msg & "L'identifiant a moins de 6 caractères ! "
					If iTot > 12 Then msg = msg & "L'identifiant a plus de 12 caractères ! "
					' The loop stops at the first bad character, so only one character error is
					' ever reported per code.
					For iErr = 1 To iTot
						Dim car As String = Mid$(sVar, iErr, 1)
						If iErr = 1 And InStr("abcdefghijklmnopqrstuvwxyz", car) = 0 Then msg = msg & "L'identifiant ne commence pas par une minuscule ! " : Exit For
						If InStr("abcdefghijklmnopqrstuvwxyz_0123456789", car) = 0 Then
							If car = " " Then car = "[espace]"
							msg = msg & "Caractère '" & car & "' interdit !" : Exit For
						End If
					Next

				Else
					' Cas de plusieurs codes groupe
					Dim saPart() As String = Split(Mid$(sVar, iPos + 1, Len(sVar) - iPos), "#")
					For iErr = 0 To saPart.Length - 1
						s = saPart(iErr)
						' Group codes may have up to 3 characters; an empty group, as in "abc##x",
						' has no characters and passes.
						If Len(s) > 3 Then msg = msg & "Le code groupe a plus de 3 caractères ! "
						For iChr = 1 To Len(s)
							Dim car As String = Mid$(s, iChr, 1)
							If iChr = 1 And InStr("abcdefghijklmnopqrstuvwxyz", car) = 0 Then msg = msg & "Le code groupe ne commence pas par une minuscule ! " : Exit For
							If InStr("abcdefghijklmnopqrstuvwxyz_0123456789", car) = 0 Then
								If car = " " Then car = "[espace]"
								msg = msg & "Caractère '" & car & "' interdit !" : Exit For
							End If
						Next
					Next

					' On contrôle le ou les codes initiaux
					s = Mid$(sVar, 1, iPos - 1)
					' The part before the first "#" has no "#", so this call checks it with the
					' single-code rules, and its messages come after the group messages.
					msg = msg & CheckCodeSpelling(s, "USERID")
				End If


			Case "BASEID" ' un code base
				If iTot < 4 Then msg = msg & "L'identifiant a moins de 4 caractères ! "
				If iTot > 12 Then msg = msg & "L'identifiant a plus de 12 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					If iErr = 1 And InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", car) = 0 Then msg = msg & "L'identifiant ne commence pas par une majuscule ! " : Exit For
					If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ_0123456789", car) = 0 Then
						If car = " " Then car = "[espace]"
						msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					End If
				Next


			Case "PCOLE"
				If iTot < 4 Then msg = msg & "L'identifiant a moins de 4 caractères ! "
				If iTot > 12 Then msg = msg & "L'identifiant a plus de 12 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					' Unlike BASEID, "!" is allowed, even as the first character, and "_" is not.
					If iErr = 1 And InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ!", car) = 0 Then msg = msg & "L'identifiant ne commence pas par une majuscule ! " : Exit For
					If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789!", car) = 0 Then
						If car = " " Then car = "[espace]"
						msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					End If
				Next


			Case "PASSW"
				If iTot < 2 Then msg = msg & "Le mot de passe a moins de 2 caractères ! "
				If iTot > 12 Then msg = msg & "Le mot de passe a plus de 12 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					If iErr = 1 And InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz", car) = 0 Then msg = msg & "Le mot de passe ne commence pas par une lettre ! " : Exit For
					If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_!0123456789", car) = 0 Then
						If car = " " Then car = "[espace]"
						msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					End If
				Next


			Case "PSCH"
				If iTot < 3 Then msg = msg & "L'identifiant a moins de 3 caractères ! "
				If iTot > 23 Then msg = msg & "L'identifiant a plus de 28 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_0123456789", car) = 0 Then
						If car = " " Then car = "[espace]"
						msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					End If
				Next


			Case "LDLIBEL" ' la chaine contient un libellé de menu
				' Nomenclature = "Texte......?"  avec texte minim 6, maxim 43 caractères : lettres, chiffres et certains signes de ponctuation.
				If iTot < 6 Then msg = msg & "Le libellé a moins de 6 caractères ! "
				If iTot > 43 Then msg = msg & "Le libellé a plus de 43 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					' The allowed set is uCaseSet, lCaseSet and figureSet plus the listed
					' punctuation and space.
					If InStr(uCaseSet + lCaseSet + figureSet + " '-{}()?.:,>+%²", car) = 0 Then msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					Dim endStr As Boolean = False
					' The suffix tests use the whole string, so they decide on the first pass;
					' Like is case sensitive here (Option Compare Binary).
					If sVar Like "*..." Then endStr = True
					If sVar Like "*:" Then endStr = True
					' "?" is a Like wildcard, so it must sit in brackets to match a literal
					' question mark.
					If sVar Like "*[?]" Then endStr = True
					If sVar Like "*++" Then endStr = True  ' context variable
					If sVar Like "*t>" Then endStr = True  ' title consult
					If sVar Like "*h>" Then endStr = True  ' title consult
					If sVar Like "*n>" Then endStr = True  ' title consult
					If Not endStr Then msg = msg & "Manque le suffixe (..., :, ? etc.) !" : Exit For
				Next


			Case "DOCU"
				If iTot < 1 Then msg = msg & "Le nom a moins de 2 caractères ! "
				If iTot > 80 Then msg = msg & "Le nom a plus de 80 caractères ! "
				For iErr = 1 To iTot
					Dim car As String = Mid$(sVar, iErr, 1)
					If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_-0123456789", car) = 0 Then
						If car = " " Then car = "[espace]"
						msg = msg & "Caractère '" & car & "' interdit !" : Exit For
					End If
				Next


		End Select
		CheckCodeSpelling = msg
	End Function


	Public Sub TryToKill(ByVal sVar As String)
		Try
			' Any failure is ignored, so callers cannot tell whether the file was deleted.
			If IO.File.Exists(sVar) Then IO.File.Delete(sVar)
		Catch ex As Exception
		End Try
	End Sub


	Public Sub DeleteDirectory(ByVal path As String, ByVal pathToKeep As String)
		Try
			If IO.Directory.Exists(path) Then
				' Files and subfolders go first because Directory.Delete on a folder that is not
				' empty fails.
				For Each f As String In IO.Directory.GetFiles(path) : IO.File.Delete(f) : Next
				For Each d As String In IO.Directory.GetDirectories(path) : DeleteDirectory(d, pathToKeep) : Next
				' pathToKeep is compared as text at each level, so passing the same path twice
				' empties the folder but keeps it.
				If path <> pathToKeep Then IO.Directory.Delete(path)
			End If
		Catch ex As Exception
		End Try
	End Sub


	' ************************************************************************************************
	'	GENERAL ROUTINES
	' ************************************************************************************************

	Public Sub TagSet(ByRef theControl As Control, ByRef theIndex As Integer, ByRef theValue As String)
		' this routine will locate the section of the control's Tag data defined by theIndex
		' and will then set it to the value contained in theValue.

		Dim i, iNbrSous, iFrom, iTo As Integer, sTag, sousc() As String
		Try
			theValue = Trim(theValue)
			sTag = SnN(theControl.Tag)

			sousc = sTag.Split(foi)
			iNbrSous = sousc.Length
			' Splitting "" still gives one empty part, so an empty tag must count as zero parts.
			If sTag = "" Then iNbrSous = 0
			' Ajuster à 20 cellules les colonnes de tag, afin de pouvoir se passer d'un redim à chaque ajout
			ReDim Preserve sousc(19)
			' Past the last part, the gap is filled with empty parts: index 3 on tag "a" gives
			' "a", "", "", value.
			If theIndex <= iNbrSous - 1 Then
				sousc(theIndex) = theValue
			Else
				iFrom = iNbrSous : iTo = theIndex
				For i = iFrom To iTo : sousc(i) = "" : Next
				sousc(theIndex) = theValue
				iNbrSous = theIndex + 1
			End If

			sTag = ""
			' Each part is prefixed with foi and the first character is then dropped, leaving the
			' parts joined by foi.
			For i = 0 To iNbrSous - 1 : sTag = sTag & foi & sousc(i) : Next
			If sTag <> "" Then sTag = Mid$(sTag, 2, Len(sTag) - 1)

			theControl.Tag = sTag

		Catch ex As Exception
			exMsg = ErrExplain("ModLib TagSet", ex.Message, ex.StackTrace, "")
			If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
			MsgBox("Erreur dans TagSet : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
		End Try
	End Sub

	Public Function TagGet(ByVal theControl As Control, ByVal theIndex As Integer) As String
		' this routine will locate the section of the control's Tag data defined by theIndex
		' and will then return it
		Dim sRet As String = ""
		If theControl Is Nothing Then Return ""
		' 2016 11 02 : gestion des erreurs
		Try
			Dim nbrSous As Integer, tag As String, sousc() As String
			tag = SnN(theControl.Tag)

			sousc = tag.Split(foi)
			nbrSous = sousc.Length
			' Splitting "" still gives one empty part, so an empty tag must count as zero parts.
			If tag = "" Then nbrSous = 0
			' Ajuster à 20 cellules les colonnes de tag, afin de pouvoir se passer d'un redim à chaque ajout
			ReDim Preserve sousc(19)
			' An index past the stored parts returns "" without raising an error.
			If theIndex > nbrSous - 1 Then tag = "" Else tag = sousc(theIndex)
			sRet = tag
		Catch ex As Exception
			exMsg = ErrExplain("ModLib TagGet", ex.Message, ex.StackTrace, "")
			If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
			MsgBox("Erreur dans TagGet :  " & " " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
		End Try
		Return sRet
	End Function

	Public Sub Check_Datt_LostF(ByRef sChain As String, ByRef sFlag As String, ByRef msg As String)
		' Permet de vérifier qu'un champ qui peut contenir une date, -, ou rien. Accepte incomplète ("18/07"), espérée (*18/07) ou normale (ou récemment passée "-18/07")
		Dim iPos As Integer
		Dim s, t, sval, sTmlt, i1, i2, i3 As String

		Dim dNow As DateTime = Now
		' Built as yyyyMMdd so that text comparison with i1 follows date order; i1 must use the
		' same 8-digit form.
		Dim today As String = Format(Year(dNow), "0000") & Format(Month(dNow), "00") & Format(DateAndTime.Day(dNow), "00")
		Dim setDate As Boolean

		Dim sCustomChars As String = "1234567890" & dateSeparator & vbBack
		msg = "" : sChain = Trim(sChain)
		Select Case sFlag

			Case "EXTRACT"
				' Values holding "*", ".<." or ".>." are left unchecked and unchanged.
				If InStr(sChain, "*") = 0 And InStr(sChain, ".<.") = 0 And InStr(sChain, ".>.") = 0 Then
					sval = DateCompleted(sChain, sFlag, "YMD", i1, i2)
					If InStr(sval, "#Er") > 0 Then msg = msg & "Ce n'est pas une date correcte!" Else sChain = sval
				End If

			Case "ADDNEW", "EDIT"
				' Messages accumulate, so an empty field still goes through the date check below.
				If sChain = "" Or sChain = "-" Then msg = msg & "Ce champ ne peut pas être laissé vide ! "
				iPos = InStr(sChain, " ")             ' repérage du sep entre date et tml
				t = "" : s = sChain
				If iPos <> 0 Then
					t = Trim(Mid$(sChain, iPos + 1, 999))
					s = Trim(Mid$(sChain, 1, iPos - 1))
				End If
				sval = DateCompleted(s, sFlag, "YMD", i1, i2)
				If InStr(sval, "#Er") > 0 Then msg = msg & "Ce n'est pas une date correcte!"
				If i1 > today Then msg = msg & "C'est une date future !"
				' The rest after the first space may open with "à" or "-" followed by a second
				' date, as in "18/07 - 20/07".
				If Mid$(t, 1, 1) = "à" Or Mid$(t, 1, 1) = "-" Then

					' Il y a un tiret suivi d'un séparateur suivi d'un mot qui doit être une date.
					s = Trim(Mid$(t, 2, Len(t) - 1))
					iPos = InStr(s, " ") : If iPos > 0 Then s = Mid$(s, 1, iPos - 1)
					setDate = True
					' The word counts as a date only if every character is a digit, dateSeparator
					' or backspace.
					For j As Integer = 1 To Len(s) : If InStr(sCustomChars, Mid$(s, j, 1)) = 0 Then setDate = False : Exit For
					Next
					'	Ça peut être un - tout seul, à rechercher. Mais pour le moment, on traite le cas où il y a dérrière un mot censé être une date

					If setDate Then
						' Le mot ne contient que des chiffres et séparateurs : c'est une 2ème date
						sTmlt = DateCompleted(s, sFlag, "YMD", i3, i2)
						If InStr(sTmlt, "#Er") > 0 Then msg = msg & "La 2ème date n'est pas une date correcte!"
						' Compared as text, which follows date order only for same-length yyyyMMdd
						' values.
						If i1 > i3 Then msg = msg & "Ordre des dates inversé !"
					End If
				End If

				' The first date is replaced by its completed form; the rest keeps its typed text,
				' and a trailing space remains when there is no rest.
				If msg = "" Then sChain = sval & " " & t

		End Select
	End Sub

	Public Sub Check_Dath_LostF(ByRef sChain As String, ByRef sFlag As String, ByRef msg As String)
		' Permet de vérifier qu'un champ d'extraction contient une date correcte, sauf s'il contient *, > ou <
		Dim i1, i2 As String
		Dim sval As String

		Dim dNow As DateTime = Now
		Dim today As String = Format(Year(dNow), "0000") & Format(Month(dNow), "00") & Format(DateAndTime.Day(dNow), "00")
		msg = "" : sChain = Trim(sChain)
		Select Case sFlag

			Case "EXTRACT"
				If InStr(sChain, "*") = 0 And InStr(sChain, ">") = 0 And InStr(sChain, "<") = 0 Then
					sval = DateCompleted(sChain, sFlag, "D/M/Y", i1, i2)
					If InStr(sval, "#Er") > 0 Then msg = msg & "Ce n'est pas une date correcte!" Else sChain = sval
				End If

		End Select
	End Sub

	Public Function TidiedDate(ByRef sVar As String, Optional ByRef sdd As String = "", Optional ByRef sMM As String = "", Optional ByRef syyyy As String = "") As String
		' Date normale : "2016-10-22"  --> "22/10/2016"
		' Date vide : ""  --> ""
		' Date wrong : "truc"  --> "#Erreur!#"
		' Date not accepted  : "12/40"  --> "#Erreur!#"

		' Renvoie aussi le jour, le mois et l'année dans sdd, sMM et syyyy
		If sVar = "" Then TidiedDate = "" : Exit Function
		Try
			' Parsed with fr-FR whatever the machine culture, so "03/04/2016" is 3 April; any
			' failure leaves sdd, sMM and syyyy unchanged.
			Dim newDate = DateTime.Parse(sVar, System.Globalization.CultureInfo.GetCultureInfo("fr-FR"))
			Dim f As String = Format(newDate, "dd/MM/yyyy")
			' The format always yields 2, 2 and 4 digits, so the fixed positions hold.
			sdd = Mid$(f, 1, 2) : sMM = Mid$(f, 4, 2) : syyyy = Mid$(f, 7, 4)
			Return f
		Catch ex As Exception
			Return "#Erreur!#"
		End Try
	End Function

	Public Function DateChainFromTimeStamp(ByRef sVar As String) As String
		' Date Normale 20200722154242 -->  2020-07-22 15:42:42
		' Date vide ""  -->  ""
		' sVar est de la forme aaaammjjHHMMSS
		If sVar = "" Then Return ""
		' No check is made on the input: "20200722" gives "2020-07-22 ::".
		Dim d1 As String = Mid(sVar, 1, 4) & "-" & Mid(sVar, 5, 2) & "-" & Mid(sVar, 7, 2)
		Dim d2 As String = Mid(sVar, 9, 2) & ":" & Mid(sVar, 11, 2) & ":" & Mid(sVar, 13, 2)
		Return d1 & " " & d2
	End Function

	Public Sub Check_Time_LostF(ByRef schain As String, ByRef msg As String)
		' Champ heure : accepte "", "-", "10" "10:10" ou Time avec ou sans secondes en suffixe ("10:10 à Thonon")
		Dim sCheck, s, t As String
		Dim iPos As Integer

		msg = ""
		sCheck = ""
		schain = Trim(schain)

		' "" and "-" are accepted unchanged with an empty message.
		If schain = "" Or schain = "-" Then Exit Sub
		iPos = InStr(schain, " ")             ' repérage du sep entre heure et tml
		t = "" : s = schain
		If iPos <> 0 Then
			t = Trim(Mid$(schain, iPos + 1, 999))
			s = Mid$(schain, 1, iPos - 1)
		End If

		' An hour alone, 0 to 23, gets ":00" appended, so "9" goes to GuessTime as "9:00".
		If System.Text.RegularExpressions.Regex.IsMatch(s, "^(([0-1]?[0-9])|([2][0-3]))$") Then
			sCheck = GuessTime(s & ":00")
		Else
			If System.Text.RegularExpressions.Regex.IsMatch(s, "^^(([0-1]?[0-9])|([2][0-3])):[0-5][0-9]$") Then
				sCheck = GuessTime(s)
			Else
				If System.Text.RegularExpressions.Regex.IsMatch(s, "^^(([0-1]?[0-9])|([2][0-3])):[0-5][0-9]:[0-5][0-9]$") Then
					sCheck = GuessTime(s)
				Else
					sCheck = "ERREUR" : msg = "Ceci n'est pas une heure!"
				End If
			End If
		End If
		' On error schain keeps the trimmed input; the final Trim removes the space when there is
		' no suffix.
		If msg = "" Then schain = Trim(sCheck & " " & t)

	End Sub

End Module
