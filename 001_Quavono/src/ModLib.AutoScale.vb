' Turns typed date and number entries into stored date strings and into criteria built from dotted
' operators such as .>=., .<=., .=. and .et., and rescales form controls, fonts and images for a
' display scale factor. The date criteria builders pass complex entries through unchanged;
' otherwise they have DateCompleted split the entry into start and end bounds and then build a
' one- or two-sided range. The two form scalers walk every control in tab order twice: first for
' fonts, then, only when the factor is not 1, for positions, sizes and images through
' AutoScaleBitmap. The layout helpers read ModStart.tAllDefCanv, where XLeftStrips stores each
' listed control's left position and width in its tag. ControlPositioning can read that stored
' left position back, places the control on a 24-pixel line grid with column and page offsets, and
' updates the shared ModStart.gnTabIndex and ModStart.gshownBoxes, so XLeftStrips must run before
' any ControlPositioning call that passes -1.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Management
Imports System.Net.Mail
Imports ConversApi3
Imports C1.C1Excel
Imports Renci.SshNet
Imports System.Security.Cryptography
Imports System.Drawing

Imports C1.Win.C1List
Imports C1.Win.C1List.ListBase
Imports System.text
Imports C1.Win.C1SuperTooltip
Imports Ionic.Zip
Imports System.Data.SQLite
Imports System.Text.Encoding
Imports System.Web.HttpUtility
Imports ImageMagick
Imports System.Net.Dns
Imports System.DirectoryServices.AccountManagement

Partial Module ModLib

    ''' <summary>
    ''' Reads the day, month and year by fixed position, so the input must be DD/MM/YYYY: "YMD"
    ''' gives YYYYMMDD, "Y-M-D" gives YYYY-MM-DD, and "D/M/Y" returns the input untouched, even
    ''' untrimmed.
    ''' </summary>
    Public Function StoredDateString(ByRef sChain As String, ByRef sFormat As String) As String
        'Returns Date in standard MySQL format
        '   sChain = chaine de caractËres contenant la date
        Dim scase As String
        Try
            ' A blank entry yields an empty string rather than the error marker, so callers can
            ' tell "no date" from "bad format".
            If Trim(sChain) = "" Then
                StoredDateString = ""
                Exit Function
            End If
            scase = sFormat
            Select Case scase
                Case "YMD"
                    StoredDateString = Mid(sChain, 7, 4) & Mid(sChain, 4, 2) & Mid(sChain, 1, 2)
                Case "D/M/Y"
                    StoredDateString = sChain
                Case "Y-M-D"
                    StoredDateString = Mid(sChain, 7, 4) & "-" & Mid(sChain, 4, 2) & "-" & Mid(sChain, 1, 2)
                ' Any other format code yields "#ERR!#", the same marker the Catch sets.
                Case Else
                    StoredDateString = "#ERR!#"
            End Select
        Catch ex As Exception
            StoredDateString = "#ERR!#"
        End Try
    End Function

    ''' <summary>
    ''' Expands a compact year-first date into DD/MM/YYYY, using 01 for a missing day or month:
    ''' YYYYMMDD gives DD/MM/YYYY, YYYYMM gives 01/MM/YYYY and YYYY gives 01/01/YYYY.
    ''' </summary>
    Public Function DateFullNoTail(ByRef sChain As String) As String
        'Returns Date padded to full; if not returns error message
        '   Fills partial entries with standard values
        Dim p As Integer
        Try
            If Trim(sChain) = "" Then
                DateFullNoTail = ""
                Exit Function
            End If
            Dim recSup As Integer
            ' The length comes from the untrimmed original, including any text after a space, so
            ' "YYYYMMDD hh:mm" or a padded entry does not match 8, 6 or 4 and returns an empty
            ' string.
            recSup = Len(sChain)
            ' The added space makes sure InStr finds one, so the cut below always keeps the text
            ' before the first space.
            Dim sDate As String = Trim(sChain) & " "
            p = InStr(sDate, " ")
            sDate = Mid(sDate, 1, p - 1)
            Select Case recSup
                Case 8
                    sDate = Mid(sDate, 7, 2) & "/" & Mid(sDate, 5, 2) & "/" & Mid(sDate, 1, 4)
                Case 6
                    sDate = "01/" & Mid(sDate, 5, 2) & "/" & Mid(sDate, 1, 4)
                Case 4
                    sDate = "01/01/" & Mid(sDate, 1, 4)
                Case Else
                    sDate = ""
            End Select
            DateFullNoTail = sDate
        Catch ex As Exception
            DateFullNoTail = "#ERREUR!!!#"
        End Try
    End Function


    ''' <summary>
    ''' Val turns the strings into numbers, so "02" gives 2; year 2000 with month "2" gives "29". A
    ''' month outside 1 to 12 makes Date.DaysInMonth throw, which returns "#ERR!#".
    ''' </summary>
    Public Function DateDaysInMonth(ByRef sYear As String, ByRef sMonth As String) As String
        Try
            DateDaysInMonth = Format(Date.DaysInMonth(Val(sYear), Val(sMonth)), "")
        Catch ex As Exception
            DateDaysInMonth = "#ERR!#"
        End Try
    End Function

    ''' <summary>
    ''' Builds a date criterion. OK is reset to True on entry and set to False only for the
    ''' slash-in-complex-entry case; Msg is written only in that case.
    ''' </summary>
    Public Function SQLBDatt(sVar As String, ByRef completed As String, ByRef OK As Boolean, ByRef Msg As String) As String
        Dim sDeb As String
        Dim sFin As String
        Try
            'Returns complete critere for 1 or more dates (standard DATTxxx) - EXPERIMENTAL
            OK = True
            SQLBDatt = ""
            sVar = Trim(sVar)
            If sVar = "" Then
                completed = ""
                SQLBDatt = ""
                Exit Function
            End If
            ' An entry that already holds a wildcard or a dotted comparison is treated as a
            ' finished criterion and returned unchanged in both the result and completed.
            If InStr(sVar, "*") > 0 Or InStr(sVar, ".<.") > 0 Or InStr(sVar, ".>.") > 0 Then
                ' Complex criteria must use the compact date form, so any "/" rejects the whole
                ' entry.
                If InStr(sVar, "/") Then
                    completed = sVar
                    Msg = "Vous ne pouvez pas utiliser la notation usuelle JJ/MM/AAAA dans les critères complexes! - Pour consulter l'aide, effacez ou corrigez ce critère puis cliquez sur [?]..."
                    OK = False
                    SQLBDatt = ""
                    Exit Function
                End If
                SQLBDatt = sVar
                completed = sVar     'Retrun the same critere
                Exit Function
            End If
            Dim deb As String
            Dim fin As String
            ' Three non-breaking spaces, Chr(160), are appended to every end bound below.
            Dim space3 As String = Chr(160)
            space3 = space3 & space3 & space3
            ' DateCompleted fills sDeb and sFin through its ByRef arguments; those two bounds are
            ' what the rest of the function uses.
            deb = DateCompleted(sVar, "EXTRACT", "YMD", sDeb, sFin)
            fin = sDeb
            ' Trailing "01" parts are dropped from the start bound: YYYYMM01 becomes YYYYMM, and
            ' YYYY0101 becomes YYYY. The month is checked only when the day was 01, so YYYY01DD
            ' keeps all eight characters.
            If Mid(fin, 7, 2) = "01" Then
                fin = Mid(fin, 1, 6)
                If Mid(fin, 5, 2) = "01" Then
                    fin = Mid(fin, 1, 4)
                End If
            End If
            sDeb = fin
            ' Exactly one of these three lines can match. When both bounds are empty the result
            ' stays "". The one-sided forms put the value in single quotes; the two-sided form
            ' does not.
            If sFin = "" And sDeb <> "" Then SQLBDatt = ".>=. '" & sDeb & "'"
            If sDeb = "" And sFin <> "" Then SQLBDatt = ".<=. '" & sFin & space3 & "'"
            If sFin <> "" And sDeb <> "" Then SQLBDatt = ".>=. " & sDeb & " .et. .<=. " & sFin & space3
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SQLBDatt", ex.Message, ex.StackTrace, "")
            MsgBox("Date(s) non reconnues !")
            SQLBDatt = ""
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as SQLBDatt, but asks DateCompleted for Y-M-D bounds and keeps the start
    ''' bound whole, without dropping any trailing 01 parts.
    ''' </summary>
    Public Function SQLBDath(sVar As String, ByRef completed As String, ByRef OK As Boolean, ByRef Msg As String) As String
        Dim sDeb As String
        Dim sFin As String
        Try
            'Returns complete critere for 1 or more time (standard DATHxxx) - EXPERIMENTAL
            OK = True
            SQLBDath = ""
            sVar = Trim(sVar)
            If sVar = "" Then
                completed = ""
                SQLBDath = ""
                Exit Function
            End If
            Dim deb As String
            Dim theFormat As String = "Y-M-D"
            If InStr(sVar, "*") > 0 Or InStr(sVar, ".<.") > 0 Or InStr(sVar, ".>.") > 0 Then
                If InStr(sVar, "/") Then
                    completed = sVar
                    Msg = "Vous ne pouvez pas utiliser la notation usuelle JJ/MM/AAAA dans les critères complexes! - Pour consulter l'aide, effacez ou corrigez ce critère puis cliquez sur [?]..."
                    OK = False
                    SQLBDath = ""
                    Exit Function
                End If
                SQLBDath = sVar
                completed = sVar     'Retrun the same critere
                Exit Function
            End If
            Dim space3 As String = Chr(160)
            space3 = space3 & space3 & space3
            deb = DateCompleted(sVar, "EXTRACT", theFormat, sDeb, sFin)
            If sFin = "" And sDeb <> "" Then SQLBDath = ".>=. '" & sDeb & "'"
            If sDeb = "" And sFin <> "" Then SQLBDath = ".<=. '" & sFin & space3 & "'"
            If sFin <> "" And sDeb <> "" Then SQLBDath = ".>=. " & sDeb & " .et. .<=. " & sFin & space3
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SQLBDath", ex.Message, ex.StackTrace, "")
            MsgBox("Date(s) non reconnues !")
            SQLBDath = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a numeric criterion from a single number or a range. For example, "19 -&gt; 38" gives
    ''' ".&gt;=. 19 .et. .&lt;=. 38", "-5" gives ".&lt;=. 5", "10-" gives ".&gt;=. 10" and "42"
    ''' gives ".=. 42".
    ''' </summary>
    Public Function ValNumSQL(sVar As String, Completed As String, OK As Boolean, Msg As String) As String
        Dim L As Integer
        Dim CR As Integer
        Dim ht As Integer
        Dim Sep As String
        Dim ch As String
        Dim ok1 As Boolean
        Dim ok2 As Boolean

        Try
            'Returns SQL condition from a range of numbers, or the normal number
            'Example input: 19 -> 38
            'Returns sql condition such
            '.>=. 19  .et. .<=. 38

            Dim sp(2) As String
            OK = True
            sVar = Trim(sVar)

            '* if the str matches a simple number - return  ".=." n
            ok1 = True
            If sVar = "" Then
                Completed = ""
                ValNumSQL = ""
                Exit Function
            End If
            'verif str is number or nulll
            ch = "0123456789 -,>./"
            L = Len(sVar)
            Dim i As Integer
            i = 1
            Do While i <= L
                Dim ch1 As String
                ch1 = Mid(sVar, i, 1)
                If InStr(ch, ch1) = 0 Then
                    ok1 = False
                    Exit Do
                End If
                i = i + 1
            Loop
            ' The arrow is tested before the plain hyphen because "->" also contains "-";
            ' otherwise "19 -> 38" would split on the hyphen and leave ">" in the upper bound.
            ht = InStr(sVar, "->")
            CR = InStr(sVar, "-")
            Sep = ""
            If ht Then
                Sep = "ARROW"
            Else
                If CR Then Sep = "HYPHEN"
            End If

            Select Case Sep
                Case "ARROW"
                    ' Arrow at position 1 means only an upper bound. Arrow in the last two
                    ' characters means only a lower bound. Mid takes at most 255 characters after
                    ' the separator.
                    If ht = 1 Then ' arrow at start
                        sp(1) = ""
                        sp(2) = Trim(Mid(sVar, ht + 2, 255))
                    ElseIf ht = Len(sVar) - 1 Then  ' The arrow at the end
                        sp(1) = Trim(Mid(sVar, 1, ht - 1))
                        sp(2) = ""
                    Else  ' standardcase
                        sp(1) = Trim(Mid(sVar, 1, ht - 1))
                        sp(2) = Trim(Mid(sVar, ht + 2, 255))
                    End If
                Case "HYPHEN"
                    ' A leading hyphen is read as "up to" and not as a minus sign, so "-5" becomes
                    ' an upper bound of 5.
                    If CR = 1 Then  ' HYPEN at start
                        sp(1) = ""
                        sp(2) = Trim(Mid(sVar, CR + 1, 255))
                    ElseIf CR = Len(sVar) Then  ' HYPEN at end
                        sp(1) = Trim(Mid(sVar, 1, CR - 1))
                        sp(2) = ""
                    Else  ' HYPEN  in the middle
                        sp(1) = Trim(Mid(sVar, 1, CR - 1))
                        sp(2) = Trim(Mid(sVar, CR + 1, 255))
                    End If
                Case Else
                    ok1 = False
                    'VERIFIE GO : NUMBER; sp(1)
                    ch = "0123456789-,/"
                    ok2 = True
                    L = Len(sVar)
                    Dim i2 As Integer
                    i2 = 1
                    Do While i2 <= L
                        Dim ch1 As String
                        ch1 = Mid(sVar, i2, 1)
                        If InStr(ch, ch1) = 0 Then
                            ok2 = False
                            Exit Do
                        End If
                        i2 = i2 + 1
                    Loop
                    If ok2 Then ok1 = True
                    sp(1) = sVar
                    sp(2) = sVar
            End Select
            If Not ok1 Then
                ValNumSQL = sVar
                Completed = sVar
                Exit Function
            End If
            ValNumSQL = ".>=. " & EnsureDot(sp(1)) & " .et. .<=. " & EnsureDot(sp(2))
            If sp(1) = "" Then ValNumSQL = ".<=. " & EnsureDot(sp(2))
            If sp(2) = "" Then ValNumSQL = ".>=. " & EnsureDot(sp(1))
            If sp(1) = sp(2) Then ValNumSQL = ".=. " & EnsureDot(sp(1))
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ValNumSQL", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans ValNumSQL : " + exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            Completed = sVar
            Msg = "Critère invalide!"
            OK = False

            ValNumSQL = ""
        End Try
    End Function

    ''' <summary>
    ''' Multiplier example: a scale of 1.5 with ModStart.gFontDpiF at 100 gives a multiplier of 1.5;
    ''' with gFontDpiF at 150 it gives 1. ToInt rounds through CInt, which rounds halves to even, so
    ''' the default 741 by 539 becomes 1112 by 808 at 1.5.
    ''' </summary>
    Public Sub AutoScaleForm(ByRef theForm As Form, theScaleF As Single, Optional theFWidth As Integer = 741, Optional theFHeight As Integer = 539)
        'Scales components of target Form so that form displays at proper scale
        '   from original developement displays = 100%; forms at 150% are scaled x1.5
        '       relative to the ORIGINAL DISPLAY 100%
        'Depends on ModStart.gFontDpiF
        Try
            Dim ThisScaleF As Single = theScaleF
            Dim theFontsize As Single
            Dim theFontFamily As FontFamily
            Dim theFontbold As Boolean
            Dim theControl As Control = theForm
            Dim multiplier As Single = ThisScaleF * 100.0F / ModStart.gFontDpiF
            Dim ToInt = Function(theValue As Integer) CInt(theValue * ThisScaleF)

            'Scale overall dimensions
            If theFWidth > 0 Then theForm.Width = ToInt(theFWidth)
            ' A width or height of 0 or less leaves that form dimension as it is.
            If theFHeight > 0 Then theForm.Height = ToInt(theFHeight)

            ' Scale components 
            Do
                ' GetNextControl with True walks every nested control in tab order, starting from
                ' the form itself, and returns Nothing after the last one.
                theControl = theForm.GetNextControl(theControl, True)
                If theControl Is Nothing Then Exit Do

                'Get properties 
                theFontsize = theControl.Font.Size()
                theFontbold = theControl.Font.Bold()
                theFontFamily = theControl.Font.FontFamily()

                'Set new font sizes
                If theFontsize > 6 And theFontsize < 12 Then
                    ' C1Combo and C1List also have their item height scaled; C1Combo additionally
                    ' gets the same font for its editor.
                    If TypeOf theControl Is C1Combo Or TypeOf theControl Is C1List Then
                        If TypeOf theControl Is C1Combo Then
                            Dim thectl As C1Combo = theControl
                            thectl.Font = New Font(SystemFonts.MessageBoxFont().FontFamily(), 9 * multiplier)
                            thectl.EditorFont = New Font(SystemFonts.MessageBoxFont().FontFamily(), 9 * multiplier)
                            thectl.ItemHeight = ToInt(thectl.ItemHeight)
                        Else '  TypeOf Objct Is C1List 
                            Dim thectl As C1List = theControl
                            thectl.Font = New Font(SystemFonts.MessageBoxFont().FontFamily(), 9 * multiplier)
                            thectl.ItemHeight = ToInt(thectl.ItemHeight)
                        End If
                    Else '    ' Not a C1Combo or C1List
                        ' Panels and controls named Kmd* keep their font in this size band.
                        If Not (TypeOf theControl Is Panel) And Not theControl.Name Like "Kmd*" Then
                            If theFontbold Then
                                theControl.Font = New Font(SystemFonts.MessageBoxFont().FontFamily(), 9 * multiplier, FontStyle.Bold)
                            Else
                                theControl.Font = New Font(SystemFonts.MessageBoxFont().FontFamily(), 9 * multiplier)
                            End If
                        End If
                    End If
                Else
                    If Not (TypeOf theControl Is Panel) Then '  just in case we have any
                        If theFontbold Then
                            theControl.Font = New Font(theFontFamily.Name, theFontsize * multiplier, FontStyle.Bold)
                        Else
                            theControl.Font = New Font(theFontFamily.Name, theFontsize * multiplier)
                        End If
                    End If
                End If
            Loop

            ' The font pass runs even at scale 1, so fonts are still rebuilt. Positions are
            ' multiplied from their current values, so calling this again on the same form
            ' compounds the scaling.
            If ThisScaleF = 1 Then Exit Sub

            'Set new sizes/positions
            theControl = theForm
            Do
                theControl = theForm.GetNextControl(theControl, True)
                If theControl Is Nothing Then Exit Do
                With theControl
                    .Left = ToInt(.Left)
                    .Top = ToInt(.Top)
                    .Width = ToInt(.Width)
                    ' ComboBox heights are not set here; only their position and width are scaled.
                    If Not TypeOf theControl Is ComboBox Then
                        .Height = ToInt(.Height)
                    End If
                    If TypeOf theControl Is Button Then
                        Dim thisbutton As Button = theControl
                        If Not (thisbutton.Image Is Nothing) Then
                            ' AutoScaleBitmap takes the image ByRef. Passing a property this way
                            ' makes VB write the new bitmap back into thisbutton.Image after the
                            ' call.
                            AutoScaleBitmap(thisbutton.Image, ThisScaleF)
                        End If
                    End If
                    If TypeOf theControl Is PictureBox Then
                        Dim PicBx As PictureBox = theControl
                        If PicBx.Image Is Nothing = False Then
                            AutoScaleBitmap(PicBx.Image, ThisScaleF)
                        End If
                    End If

                    ' HoverButton needs its normal, hover and disabled images scaled separately,
                    ' each of them only when present.
                    If TypeOf theControl Is HoverButton Then
                        Dim HovBtn As HoverButton = theControl
                        If HovBtn.Image Is Nothing = False Then AutoScaleBitmap(HovBtn.Image, ThisScaleF)
                        If HovBtn.HoverImage Is Nothing = False Then AutoScaleBitmap(HovBtn.HoverImage, ThisScaleF)
                        If HovBtn.DisabledImage Is Nothing = False Then AutoScaleBitmap(HovBtn.DisabledImage, ThisScaleF)
                    End If

                End With
            Loop ' Until No theControl

        Catch ex As Exception
            exMsg = ErrExplain("ModLib AutoScaleForm", ex.Message, ex.StackTrace, "")
            MsgBox(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Draws a copy of the image into a new bitmap sized by the factor and puts it back into the
    ''' caller's reference. For example, 32x32 at 1.5 becomes 48x48, and 25x25 becomes 38x38 because
    ''' CInt rounds 37.5 to even.
    ''' </summary>
    Public Sub AutoScaleBitmap(ByRef theImage As Image, scaleFactor As Single)

        Dim locScaleF As Single
        locScaleF = scaleFactor
        Dim old_Bm As Bitmap
        Dim new_Bm As Bitmap
        ' The source is copied into its own Bitmap first, so only that copy and the Graphics are
        ' disposed here.
        old_Bm = New Bitmap(theImage)
        new_Bm = New Bitmap(CInt(old_Bm.Width * locScaleF), CInt(old_Bm.Height * locScaleF))
        Dim aGraphics As Graphics
        aGraphics = Graphics.FromImage(new_Bm)
        aGraphics.DrawImage(old_Bm, 0, 0, new_Bm.Width, new_Bm.Height)
        aGraphics.Dispose()
        old_Bm.Dispose()
        theImage = new_Bm
    End Sub

    ''' <summary>
    ''' Same two passes as AutoScaleForm, but every control's font, including Panels, keeps its own
    ''' family and is multiplied. There is no system-font substitution, no C1 list handling and no
    ''' HoverButton images.
    ''' </summary>
    Public Sub AutoScaleBook(ByRef theForm As Form, theScaleF As Single, Optional theFWidth As Integer = 741, Optional theFHeight As Integer = 539)
        'Scales components of target Form so that form displays at proper scale
        '   from original developement displays = 100%; forms at 150% are scaled x1.5
        '       relative to the ORIGINAL DISPLAY 100%
        'Depends on ModStart.gFontDpiF
        Try
            Dim ThisScaleF As Single = theScaleF
            Dim theFontsize As Single
            Dim theFontFamily As FontFamily
            Dim theFontbold As Boolean
            Dim theControl As Control = theForm
            Dim multiplier As Single = ThisScaleF * 100.0F / ModStart.gFontDpiF
            Dim ToInt = Function(theValue As Integer) CInt(theValue * ThisScaleF)

            'Scale overall dimensions
            If theFWidth > 0 Then theForm.Width = ToInt(theFWidth)
            If theFHeight > 0 Then theForm.Height = ToInt(theFHeight)

            ' Scale components 
            Do
                theControl = theForm.GetNextControl(theControl, True)
                If theControl Is Nothing Then Exit Do

                'Get font properties 
                theFontsize = theControl.Font.Size()
                theFontbold = theControl.Font.Bold()
                theFontFamily = theControl.Font.FontFamily()

                'Set new font sizes
                If theFontbold Then
                    theControl.Font = New Font(theFontFamily.Name, theFontsize * multiplier, FontStyle.Bold)
                Else
                    theControl.Font = New Font(theFontFamily.Name, theFontsize * multiplier)
                End If
            Loop

            ' As in AutoScaleForm, positions and images are multiplied from their current values,
            ' so repeated calls compound.
            If ThisScaleF = 1 Then Exit Sub

            'Set new sizes/positions
            theControl = theForm
            Do
                theControl = theForm.GetNextControl(theControl, True)
                If theControl Is Nothing Then Exit Do
                With theControl
                    .Left = ToInt(.Left)
                    .Top = ToInt(.Top)
                    .Width = ToInt(.Width)
                    If Not TypeOf theControl Is ComboBox Then
                        .Height = ToInt(.Height)
                    End If
                    If TypeOf theControl Is Button Then
                        Dim thisbutton As Button = theControl
                        If Not (thisbutton.Image Is Nothing) Then
                            AutoScaleBitmap(thisbutton.Image, ThisScaleF)
                        End If
                    End If
                    If TypeOf theControl Is PictureBox Then
                        Dim PicBx As PictureBox = theControl
                        If PicBx.Image Is Nothing = False Then
                            AutoScaleBitmap(PicBx.Image, ThisScaleF)
                        End If
                    End If
                End With
            Loop ' Until No theControl

        Catch ex As Exception
            exMsg = ErrExplain("ModLib AutoScaleBook", ex.Message, ex.StackTrace, "")
            MsgBox(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Returns the CTLLIST text of the first tAllDefCanv row matching both form and strip, or ""
    ''' when none matches. Single quotes are doubled so that names containing quotes stay valid
    ''' inside the filter expression.
    ''' </summary>
    Public Function ControlList(theFormrad As String, theStrip As String) As String
        Dim VwAC As DataView
        ControlList = ""
        VwAC = New DataView(ModStart.tAllDefCanv, "FORM = '" & Replace(theFormrad, "'", "''") & "' AND STRIP = '" & Replace(theStrip, "'", "''") & "'", "", DataViewRowState.CurrentRows)
        If VwAC.Count > 0 Then ControlList = VwAC(0)("CTLLIST")
    End Function

    Public Sub XLeftStrips(theTabRad As String, ByRef theFra0 As Panel)
        Dim VwAC As DataView
        Dim theCtllist As String
        Dim theX As String
        Dim theSTrip As String
        ' Rows for the form are sorted by STRIP. Each CTLLIST is a comma-separated list of control
        ' names looked up by name inside theFra0.
        VwAC = New DataView(ModStart.tAllDefCanv, "FORM = '" & Replace(theTabRad, "'", "''") & "'", "STRIP", DataViewRowState.CurrentRows)
        If VwAC.Count > 0 Then
            For i = 0 To VwAC.Count - 1
                theCtllist = VwAC(i)("CTLLIST")
                theSTrip = SnN(VwAC(i)("STRIP"))
                If theCtllist <> "" Then
                    Dim theArray() As String = Split(theCtllist, ",")
                    For j = 0 To theArray.Length - 1
                        Dim theControl = New Control
                        ' A name not found in theFra0 gives Nothing, and reading Left on the next
                        ' line then throws to the caller, since this routine has no handler.
                        theControl = theFra0.Controls(theArray(j))
                        Dim theXpos As Integer
                        theXpos = theControl.Left
                        theX = theXpos.ToString
                        ' Controls in strips whose name starts with "2" sit in the second column.
                        ' Subtracting 322, the same column width that ControlPositioning adds back
                        ' as dX for column 1, stores a first-column X.
                        If theSTrip Like "2*" Then
                            'Reloc to col 1
                            theXpos = theControl.Left - 322
                            theX = theXpos.ToString
                        End If
                        ' theXpos is reused here as a tag index: the stored left X goes to tag
                        ' position 8, which ControlPositioning reads when it receives -1, and the
                        ' width goes to position 5.
                        theXpos = 8
                        TagSet(theControl, theXpos, theX)
                        theXpos = 5
                        TagSet(theControl, theXpos, theControl.Width.ToString)
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Places one control on the layout grid. theLeftInit is ByRef: a -1 is replaced by the scaled
    ''' tag-8 value, so the caller's variable keeps that value for the following controls.
    ''' </summary>
    Public Sub ControlPositioning(theControl As Control, ByRef theLeftInit As Integer, theTopLine As Integer, _
                                    theColumn As Integer, thePage As Integer, ByRef theHeight As Integer, _
                                    Optional ByRef theScaleF As Single = 1.0F)
        'New Version for supplying control es and columns
        Dim ThisScaleF As Single = theScaleF
        Dim dX As Integer
        Dim dY As Integer
        Dim theName As String
        Dim SnX = Function(theValue As Integer) CInt(theValue * ThisScaleF)
        If theControl Is Nothing Then Exit Sub

        ' Offsets scale with the form: at 1.5 the column offset is 483 and the page offset is 990.
        dX = SnX(322) '  Multi Control Colums width
        dY = SnX(660) '  Multi Page X-Offset 

        With theControl
            theName = .Name
            ' theHeight returns the control's height so the caller can advance its line, or 0 for
            ' controls placed further right than the scaled 200 pixels.
            theHeight = .Height

            If .Left > SnX(200) Then ' this is not a Text field, label or combo
                theHeight = 0
            End If
            ' Short Tx* boxes, other than TxiComment, are raised to a uniform scaled height of 20.
            If theName Like "Tx*" And Not theName = "TxiComment" And .Height < SnX(24) Then
                .Height = SnX(20)
            End If
            If theLeftInit = -1 Then    '   Try to get it from tag since -1 means zeroize
                theLeftInit = CInt(Val(TagGet(theControl, 8))) 'Control left init value
                theLeftInit = SnX(theLeftInit)
            End If
            If thePage = 1 Then '   Page 0 has no Panel offset; page 1 does
                .Left = theLeftInit + dY
                ' At scale 1, page 1, column 1 puts the control at theLeftInit + 660 + 322, that
                ' is theLeftInit + 982.
                If theColumn = 1 Then .Left = theLeftInit + dY + dX
            Else
                .Left = theLeftInit
                If theColumn = 1 Then .Left = theLeftInit + dX
            End If
            .Top = SnX(8 + theTopLine * 24)
            If TypeOf theControl Is Label Then .Top = SnX(10 + theTopLine * 24)
            If TypeOf theControl Is ComboBox Or theControl.Name Like "Db*" Then .Top = SnX(6 + theTopLine * 24)

        End With
        theName = theControl.Name
        'Add control to a collection
        If (theName Like "Tx*" Or theName Like "Cb*" Or theName Like "Db*") _
                And Not IsAmong(theName, "CbcDDivers,CbcDBiometr,CbcDDivbiot,CbcDIndiv,CbcDGest,CbcDProjet,CbcDTax1,CbcDTax2") Then
            ' TxtTaxo is registered but takes no tab index. Every other registered control gets
            ' the next value of the shared ModStart.gnTabIndex, so the tab order follows the order
            ' of the calls.
            If Not IsAmong(theName, "TxtTaxo") Then ' Txttaxo is a twin control
                ModStart.gnTabIndex = ModStart.gnTabIndex + 1
                theControl.TabIndex = ModStart.gnTabIndex
            End If
            ModStart.gshownBoxes = ModStart.gshownBoxes & theName & ","
            TagSet(theControl, 11, "YES")
        End If
    End Sub

End Module
