Namespace Drainage
    Partial Module ReportPrinter
        ''' <summary>
        ''' Builds the α/β correction-factor text for one report entry. IORDMNNO picks the facility
        ''' shape, ISOKUTEID picks which faces infiltrate or which list to print, ISUCHI picks how
        ''' much is substituted, and IFUKASUIIAD = 1 turns on the water-head β formulas. Entries
        ''' inside the returned text are separated by "@".
        ''' </summary>
        Public Function HiSintoHoseiPrint(ByVal IORDMNNO As Integer, ByVal ISOKUTEID As Integer, ByVal ISUCHI As Integer, ByVal DEPD As Single, ByVal WIDD As Single, ByVal LENDD As Single, ByVal IALL As Integer, ByVal ITEI As Integer, ByVal ISOKU As Integer, ByVal ISOKU1TEI As Integer, ByVal ISOKU1 As Integer, ByVal BigMasuKei As Integer, ByVal IHONKAND As Integer, ByVal IFUKASUIIAD As Long) As String
            ' kasi collects the text for the list codes 6 to 9. It is reset to "" at the start of
            ' each list case, so one list never picks up text left over from another path.
            Dim kasi As String
            ' kaku starts empty, so any shape, face or ISUCHI code with no matching Case returns
            ' an empty string.
            Dim kaku As String = "", DTARA As String, HOSEI As String, WIDTH As String, BETA As String
            ' BETAKEISAN is assigned only in shape 5 under ISOKUTEID 1 with ISUCHI 4, where it
            ' holds the substituted line printed under the symbolic β. No other path reads it.
            Dim BETAKEISAN As String
            ' Each pair works the same way. WIDTH and DWIDTH hold the bare formula, and HOSEI and
            ' DHOSEI start equal to them and may gain a substituted tail. ISUCHI then picks
            ' symbolic or substituted text by returning one member of a pair.
            Dim DWIDTH As String, DHOSEI As String
            ' Every α list entry ends in "@", so joining them in order gives one entry per printed
            ' line and the joined list also ends in "@".
            Dim ALLALPHA As String, TEIALPHA As String, SOKUALPHA As String, SOKU1TEIALPHA As String, SOKU1ALPHA As String
            ' Each shape rebuilds the β entries in its own layout. Shape 8 sets two of them to "",
            ' which makes those entries vanish when a list is joined.
            Dim ALLBETA As String, TEIBETA As String, SOKUBETA As String, SOKU1TEIBETA As String, SOKU1BETA As String

            ' DTARA is the depth symbol used only in the α text of shapes 5 and 11, as H for 0 or
            ' 1 and D for 2. Other codes leave it unassigned. The β text and the DWIDTH/DHOSEI
            ' forms always print D, whatever IHONKAND is.
            Select Case IHONKAND
                ' For IHONKAND 0 or 1 the bottom α of shape 5 prints as "α=W/(H+W)".
                Case 0, 1
                    DTARA = "H"
                Case 2
                    ' For IHONKAND 2 the same line prints as "α=W/(D+W)", matching the letters the
                    ' β lines use.
                    DTARA = "D"
            End Select

            ' Only shapes 5, 8, 10, 11 and 12 produce text. Any other value returns an empty
            ' string.
            Select Case IORDMNNO
                ' Shape 5 builds all ten list entries, five α and five β, before it looks at
                ' ISOKUTEID, so the list codes only have to join them. Codes 1 to 5 ignore those
                ' entries and build their own single-combination text.
                Case 5
                    kasi = ""
                    ' For the same D and W, the bottom α and the side α always add up to 1. With
                    ' D=2 and W=1, bottom is 1/3 and side is 2/3. One side with bottom is (1+1)/3
                    ' = 0.667, and one side alone is 1/3.
                    ALLALPHA = "側面･底面浸透の場合   α=1@"
                    ' The α labels are padded so each α starts at the same column when a
                    ' full-width character takes two columns and "･" takes one. For example, 10
                    ' characters with one "･" plus 3 spaces make 22 columns, and 7 full-width
                    ' characters plus 8 spaces also make 22.
                    TEIALPHA = "底面浸透の場合        α=W/(" & DTARA & "+W)@"
                    SOKUALPHA = "側面浸透の場合        α=" & DTARA & "/(" & DTARA & "+W)@"
                    SOKU1TEIALPHA = "片側面･底面浸透の場合 α=(" & DTARA & "/2+W)/(" & DTARA & "+W)@"
                    ' With D=2 and W=1, one side alone and the bottom alone both come to 1/3.
                    ' Their texts differ, but at these sizes their values coincide.
                    SOKU1ALPHA = "片側面浸透の場合      α=" & DTARA & "/2/(" & DTARA & "+W)@"

                    ' Each β list entry repeats its α line before the β line. Unlike the α list
                    ' above, these always use D and never DTARA.
                    ALLBETA = "側面･底面浸透の場合  @ α=1@ "
                    ' IFUKASUIIAD is a Long compared with the literal 1. Any other value, 0 or 2
                    ' included, takes the β=1 branch.
                    If IFUKASUIIAD = 1 Then
                        ' This β is the α-weighted mix of the side and bottom β. With D=2, W=1 and
                        ' h=0.5, {2×3+1×2.5}/{2×3} = 1.417, which equals (2/3)×1.5 + (1/3)×1.25.
                        ALLBETA = ALLBETA & "β={D×(D+2×h)+W×(D+h)}/{D×(D+W)}@"
                    Else
                        ' Without water head every β entry ends in "β=1@", so within a list only
                        ' the label and the α line tell the entries apart.
                        ALLBETA = ALLBETA & "β=1@"
                    End If
                    ' Each β entry spans three printed lines: the label, the α line and the β
                    ' line. The labels are padded to 21 columns on the same two-column count, and
                    ' the space after each "@" indents the next formula by one.
                    TEIBETA = "底面浸透の場合       @ α=W/(D+W)@ "
                    If IFUKASUIIAD = 1 Then
                        ' With D=2 and h=0.5 the bottom β is (2+0.5)/2 = 1.25.
                        TEIBETA = TEIBETA & "β=(D+h)/D@"
                    Else
                        TEIBETA = TEIBETA & "β=1@"
                    End If
                    SOKUBETA = "側面浸透の場合       @ α=D/(D+W)@ "
                    If IFUKASUIIAD = 1 Then
                        ' With D=2 and h=0.5 the side β is (2+2×0.5)/2 = 1.5. The bottom adds h
                        ' once and the sides add it twice.
                        SOKUBETA = SOKUBETA & "β=(D+2×h)/D@"
                    Else
                        SOKUBETA = SOKUBETA & "β=1@"
                    End If
                    ' Because this label already fills 21 columns, it has no padding before its
                    ' "@".
                    SOKU1TEIBETA = "片側面･底面浸透の場合@ α=(D/2+W)/(D+W)@ "
                    If IFUKASUIIAD = 1 Then
                        ' Here the side weight is D/2. With D=2, W=1 and h=0.5,
                        ' {2×3/2+1×2.5}/{2×2} = 1.375, the plain average of the side β 1.5 and the
                        ' bottom β 1.25.
                        SOKU1TEIBETA = SOKU1TEIBETA & "β={D×(D+2×h)/2+W×(D+h)}/{D×(D/2+W)}@"
                    Else
                        SOKU1TEIBETA = SOKU1TEIBETA & "β=1@"
                    End If
                    SOKU1BETA = "片側面浸透の場合     @ α=D/2/(D+W)@ "
                    If IFUKASUIIAD = 1 Then
                        ' This β text is identical to the two-side β. Only the α line in front of
                        ' it differs.
                        SOKU1BETA = SOKU1BETA & "β=(D+2×h)/D@"
                    Else
                        SOKU1BETA = SOKU1BETA & "β=1@"
                    End If

                    ' ISOKUTEID 1 to 5 print one face combination: all faces, bottom, sides, one
                    ' side with bottom, or one side. Codes 6 and 7 print α lists, and 8 and 9
                    ' print β lists.
                    Select Case ISOKUTEID
                        ' For all faces, WIDTH, HOSEI, DWIDTH and DHOSEI are not built. α is the
                        ' constant text "α=1", and ISUCHI only decides whether a β follows it and
                        ' how much of it is filled in.
                        Case 1
                            ' ISUCHI 1 prints the symbolic α only, 2 substitutes W into it, 3 adds
                            ' the symbolic β, and 4 substitutes the measured values into both.
                            ' When every face infiltrates, α is 1, so 1 and 2 print the same text.
                            Select Case ISUCHI
                                Case 1
                                    ' α=1 contains no dimension, so there is nothing to
                                    ' substitute. ISUCHI 1 and 2 return a single line with no
                                    ' trailing "@", while ISUCHI 3 and 4 end with one.
                                    kaku = "α=1"
                                Case 2
                                    kaku = "α=1"
                                Case 3
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β={D(D+2h)+W(D+h)}/{D(D+W)}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' ISUCHI 3 returns two entries, α then the symbolic β, each
                                    ' closed by "@".
                                    kaku = "α=1@" & BETA & "@"
                                Case 4
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β={D(D+2h)+W(D+h)}/{D(D+W)}"
                                        ' Only D and W are substituted. h stays a letter, so no
                                        ' numeric β is ever printed. BETAKEISAN already ends with
                                        ' "@", which is why the line below adds no separator after
                                        ' it.
                                        BETAKEISAN = "  ={" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "+2h)+" & format2(WIDD, "###0.000") & "×(" & format2(DEPD, "#0.000") & "+h)}/{" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")}@"
                                    Else
                                        BETA = "β=1"
                                        ' Clearing BETAKEISAN lets the same concatenation serve
                                        ' both head settings.
                                        BETAKEISAN = ""
                                    End If
                                    ' Without head, BETAKEISAN is empty and the result is
                                    ' "α=1@β=1@".
                                    kaku = "α=1@" & BETA & "@" & BETAKEISAN
                            End Select
                        ' Codes 2 to 5 share one pattern. Each builds WIDTH and HOSEI with DTARA
                        ' and DWIDTH and DHOSEI with D, then lets ISUCHI choose among them. Only
                        ' the numerator of α and the shape of β change between codes.
                        Case 2
                            ' WIDTH and HOSEI keep DTARA as the depth symbol. DWIDTH and DHOSEI,
                            ' used with β for ISUCHI 3 and 4, always use D and also substitute the
                            ' depth.
                            WIDTH = "α=W/(" & DTARA & "+W)"
                            HOSEI = "α=W/(" & DTARA & "+W)"
                            ' W is substituted only when WIDD is positive. Otherwise HOSEI stays
                            ' purely symbolic.
                            If WIDD > 0 Then
                                ' With WIDD=1 and DTARA=H the tail reads " =1.000/(H+1.000)". DEPD
                                ' is never read for HOSEI, so the depth stays a letter and no
                                ' value is computed.
                                HOSEI = HOSEI & " =" & format2(WIDD, "###0.000") & "/(" & DTARA & "+" & format2(WIDD, "###0.000") & ")"
                            End If
                            DWIDTH = "α=W/(D+W)"
                            DHOSEI = "α=W/(D+W)"
                            ' The guard is the denominator itself, so the ratio is computed only
                            ' when it is nonzero. Example: D=2 and W=1 print
                            ' 1.000/(2.000+1.000)=0.333.
                            If DEPD + WIDD > 0 Then
                                ' Unlike HOSEI, the substituted DHOSEI always ends with the
                                ' evaluated ratio. If D+W is not positive, DHOSEI stays the bare
                                ' formula and ISUCHI 4 prints no number.
                                DHOSEI = DHOSEI & "=" & format2(WIDD, "###0.000") & "/(" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")=" & format2(WIDD / (DEPD + WIDD), "###0.000")
                            End If
                            Select Case ISUCHI
                                Case 1
                                    ' ISUCHI 1 returns one line without a trailing "@", and so
                                    ' does ISUCHI 2 on the next branch.
                                    kaku = WIDTH
                                Case 2
                                    kaku = HOSEI
                                Case 3
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' ISUCHI 3 pairs β with DWIDTH rather than WIDTH, so α reads D
                                    ' here even when IHONKAND chose H.
                                    kaku = DWIDTH & "@" & BETA & "@"
                                Case 4
                                    If IFUKASUIIAD = 1 Then
                                        ' The bottom β with D=2 and h=0.5 would be 2.5/2 = 1.25.
                                        ' Only D is filled in here, and h stays symbolic.
                                        BETA = "β=(D+h)/D =(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' ISUCHI 4 returns the fully evaluated α followed by β with
                                    ' only D filled in. With D=2 and W=1 that is
                                    ' "α=W/(D+W)=1.000/(2.000+1.000)=0.333@β=(D+h)/D
                                    ' =(2.000+h)/2.000@".
                                    kaku = DHOSEI & "@" & BETA & "@"
                            End Select
                        ' Side-only uses the same construction as bottom-only, with the depth
                        ' symbol as the numerator in place of W.
                        Case 3
                            ' Side-only α with D=2 and W=1 gives 2/(2+1) = 0.667.
                            WIDTH = "α=" & DTARA & "/(" & DTARA & "+W)"
                            HOSEI = "α=" & DTARA & "/(" & DTARA & "+W)"
                            If WIDD > 0 Then
                                ' With WIDD=1 and DTARA=H the tail reads " =H/(H+1.000)". Depth
                                ' again stays a letter.
                                HOSEI = HOSEI & " =" & DTARA & "/(" & DTARA & "+" & format2(WIDD, "###0.000") & ")"
                            End If
                            DWIDTH = "α=D/(D+W)"
                            DHOSEI = "α=D/(D+W)"
                            If DEPD + WIDD > 0 Then
                                ' With D=2 and W=1 this prints 0.667, the complement of the
                                ' bottom-only α.
                                DHOSEI = DHOSEI & " =" & format2(DEPD, "#0.000") & "/(" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")=" & format2(DEPD / (DEPD + WIDD), "###0.000")
                            End If
                            Select Case ISUCHI
                                Case 1
                                    kaku = WIDTH
                                Case 2
                                    kaku = HOSEI
                                Case 3
                                    If IFUKASUIIAD = 1 Then
                                        ' At D=2 and h=0.5 the side β of 1.5 exceeds the bottom β
                                        ' of 1.25, because h is doubled in the numerator.
                                        BETA = "β=(D+2h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = DWIDTH & "@" & BETA & "@"
                                Case 4
                                    If IFUKASUIIAD = 1 Then
                                        ' The side β with D=2 and h=0.5 would be (2+1)/2 = 1.5. h
                                        ' is left as a letter.
                                        BETA = "β=(D+2h)/D =(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = DHOSEI & "@" & BETA & "@"
                            End Select
                        ' This combination mixes side and bottom, so its β is the weighted formula
                        ' rather than either single-face β.
                        Case 4
                            ' One side with bottom counts half the side area. With D=2 and W=1,
                            ' (1+1)/(2+1) = 0.667.
                            WIDTH = "α=(" & DTARA & "/2+W)/(" & DTARA & "+W)"
                            HOSEI = "α=(" & DTARA & "/2+W)/(" & DTARA & "+W)"
                            If WIDD > 0 Then
                                ' With WIDD=1 and DTARA=H the tail reads "
                                ' =(H/2+1.000)/(H+1.000)".
                                HOSEI = HOSEI & " =(" & DTARA & "/2+" & format2(WIDD, "###0.000") & ")/(" & DTARA & "+" & format2(WIDD, "###0.000") & ")"
                            End If
                            DWIDTH = "α=(D/2+W)/(D+W)"
                            DHOSEI = "α=(D/2+W)/(D+W)"
                            If DEPD + WIDD > 0 Then
                                ' With D=2 and W=1 the evaluated tail is "
                                ' =(2.000/2+1.000)/(2.000+1.000)=0.667".
                                DHOSEI = DHOSEI & " =(" & format2(DEPD, "#0.000") & "/2+" & format2(WIDD, "###0.000") & ")/(" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")=" & format2((DEPD / 2 + WIDD) / (DEPD + WIDD), "###0.000")
                            End If
                            Select Case ISUCHI
                                Case 1
                                    kaku = WIDTH
                                Case 2
                                    kaku = HOSEI
                                Case 3
                                    If IFUKASUIIAD = 1 Then
                                        ' The symbolic β uses the same weights as α, the side term
                                        ' D/2 and the bottom term W. With D=2, W=1 and h=0.5 it
                                        ' comes to 1.375.
                                        BETA = "β={D(D+2h)/2+W(D+h)}/{D(D/2+W)}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = DWIDTH & "@" & BETA & "@"
                                Case 4
                                    If IFUKASUIIAD = 1 Then
                                        ' The "@" marks inside this string split the long
                                        ' substituted expression over three lines. The leading
                                        ' spaces indent the continuation lines.
                                        BETA = "β={D(D+2h)/2+W(D+h)}/{D(D/2+W)}@  ={" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "+2h)/2+" & format2(WIDD, "###0.000") & "×(" & format2(DEPD, "#0.000") & "+h)}@   /{" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "/2+" & format2(WIDD, "###0.000") & ")}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' BETA already holds its own "@" line breaks, so the final "@"
                                    ' closes only the last continuation line.
                                    kaku = DHOSEI & "@" & BETA & "@"
                            End Select
                        ' One side alone has a single face, so its β needs no weighting and reuses
                        ' the side β.
                        Case 5
                            ' One side only, with D=2 and W=1: 2/2/(2+1) = 0.333.
                            WIDTH = "α=" & DTARA & "/2/(" & DTARA & "+W)"
                            HOSEI = "α=" & DTARA & "/2/(" & DTARA & "+W)"
                            If WIDD > 0 Then
                                ' With WIDD=1 and DTARA=H the tail reads " =H/2/(H+1.000)".
                                HOSEI = HOSEI & " =" & DTARA & "/2/(" & DTARA & "+" & format2(WIDD, "###0.000") & ")"
                            End If
                            DWIDTH = "α=D/2/(D+W)"
                            DHOSEI = "α=D/2/(D+W)"
                            If DEPD + WIDD > 0 Then
                                ' With D=2 and W=1 the evaluated tail is "
                                ' =2.000/2/(2.000+1.000)=0.333".
                                DHOSEI = DHOSEI & " =" & format2(DEPD, "#0.000") & "/2/(" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")=" & format2(DEPD / 2 / (DEPD + WIDD), "###0.000")
                            End If
                            Select Case ISUCHI
                                Case 1
                                    kaku = WIDTH
                                Case 2
                                    kaku = HOSEI
                                Case 3
                                    If IFUKASUIIAD = 1 Then
                                        ' The one-side β is the same expression as the two-side β,
                                        ' because α already carries the halving.
                                        BETA = "β=(D+2h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = DWIDTH & "@" & BETA & "@"
                                Case 4
                                    If IFUKASUIIAD = 1 Then
                                        ' Only D is filled in. With D=2 the text reads "β=(D+2h)/D
                                        ' =(2.000+2h)/2.000".
                                        BETA = "β=(D+2h)/D =(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = DHOSEI & "@" & BETA & "@"
                            End Select
                        ' The list codes 6 to 9 read neither ISUCHI nor the dimension arguments.
                        ' They return whole entries built before this Select.
                        Case 6
                            kasi = ""
                            ' Code 6 lists all five face combinations, in a fixed order.
                            kasi = kasi & ALLALPHA & TEIALPHA & SOKUALPHA & SOKU1TEIALPHA & SOKU1ALPHA
                            kaku = kasi
                        Case 7
                            kasi = ""
                            ' Code 7 lists only the combinations whose flag is exactly 1, in the
                            ' same fixed order as code 6. If no flag is 1, the result is empty.
                            If IALL = 1 Then
                                kasi = kasi & ALLALPHA
                            End If
                            If ITEI = 1 Then
                                kasi = kasi & TEIALPHA
                            End If
                            If ISOKU = 1 Then
                                kasi = kasi & SOKUALPHA
                            End If
                            If ISOKU1TEI = 1 Then
                                kasi = kasi & SOKU1TEIALPHA
                            End If
                            If ISOKU1 = 1 Then
                                kasi = kasi & SOKU1ALPHA
                            End If
                            kaku = kasi
                        Case 8
                            kasi = ""
                            ' Codes 8 and 9 mirror 6 and 7, but for the β entries.
                            kasi = kasi & ALLBETA & TEIBETA & SOKUBETA & SOKU1TEIBETA & SOKU1BETA
                            kaku = kasi
                        Case 9
                            kasi = ""
                            ' The flags work as in code 7. Any value other than 1, such as 0, 2 or
                            ' -1, leaves that entry out.
                            If IALL = 1 Then
                                kasi = kasi & ALLBETA
                            End If
                            If ITEI = 1 Then
                                kasi = kasi & TEIBETA
                            End If
                            If ISOKU = 1 Then
                                kasi = kasi & SOKUBETA
                            End If
                            If ISOKU1TEI = 1 Then
                                kasi = kasi & SOKU1TEIBETA
                            End If
                            If ISOKU1 = 1 Then
                                kasi = kasi & SOKU1BETA
                            End If
                            kaku = kasi
                    End Select
                Case 8
                    ' Shape 8 has only a bottom entry. ALLBETA and SOKUBETA are empty, so lists 6
                    ' and 7 can contain at most the bottom line.
                    ALLBETA = ""
                    ' The β picked here goes only into the bottom list entry. The ISOKUTEID 2
                    ' branch below sets BETA again for itself.
                    If IFUKASUIIAD = 1 Then
                        BETA = "β=(D+h)/D"
                    Else
                        BETA = "β=1"
                    End If
                    ' This entry carries no α line, only β.
                    TEIBETA = "底面浸透の場合      " & BETA & "@"
                    SOKUBETA = ""

                    ' Shape 8 handles only ISOKUTEID 2, 6 and 7. Any other code returns an empty
                    ' string.
                    Select Case ISOKUTEID
                        Case 2
                            ' Under ISOKUTEID 2, shape 8 handles only ISUCHI 1 and 2, and both
                            ' return a lone β with no α and no trailing "@". ISUCHI 3 and 4 return
                            ' empty.
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' With D=2 this reads "β=(D+h)/D=(2.000+h)/2.000". Unlike
                                        ' shape 5 there is no space before the second "=".
                                        BETA = "β=(D+h)/D=(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                            End Select
                        Case 6
                            kasi = ""
                            ' ALLBETA and SOKUBETA add nothing, so this list always equals the
                            ' bottom entry.
                            kasi = kasi & ALLBETA & TEIBETA & SOKUBETA
                            kaku = kasi
                        Case 7
                            kasi = ""
                            ' Since the other two entries are empty, only ITEI changes the result
                            ' here.
                            If IALL = 1 Then
                                kasi = kasi & ALLBETA
                            End If
                            If ITEI = 1 Then
                                kasi = kasi & TEIBETA
                            End If
                            If ISOKU = 1 Then
                                kasi = kasi & SOKUBETA
                            End If
                            kaku = kasi
                    End Select
                Case 10
                    '丸形マンホール
                    If IFUKASUIIAD = 1 Then
                        ' The round shape uses R in place of W, and the side weight is 2D. With
                        ' D=2, R=1 and h=0.5, {4×3+1×2.5}/{2×5} = 1.45.
                        BETA = "β={2×D×(D+2×h)+R×(D+h)}/{D×(2×D+R)}"
                    Else
                        BETA = "β=1"
                    End If
                    ' Each list entry of the round shape is one line: label, padding and β, closed
                    ' by "@". No α appears anywhere in this shape.
                    ALLBETA = "側面･底面浸透の場合 " & BETA & "@"
                    If IFUKASUIIAD = 1 Then
                        BETA = "β=(D+h)/D"
                    Else
                        BETA = "β=1"
                    End If
                    TEIBETA = "底面浸透の場合      " & BETA & "@"
                    If IFUKASUIIAD = 1 Then
                        BETA = "β=(D+2×h)/D"
                    Else
                        BETA = "β=1"
                    End If
                    SOKUBETA = "側面浸透の場合      " & BETA & "@"

                    ' Shapes 10, 11 (when BigMasuKei = 1) and 12 print only β: ISUCHI 1 is
                    ' symbolic and 2 is substituted. ISUCHI 3 and 4 return empty.
                    Select Case ISOKUTEID
                        ' Only ISOKUTEID 1, 2, 3, 6 and 7 are handled. The one-side codes 4 and 5
                        ' and the β-list codes 8 and 9 return empty.
                        Case 1
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β={2D(D+2h)+R(D+h)}/{D(2D+R)}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' ISUCHI 1 returns the bare symbolic β with no "@".
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' WIDD is printed where the formula has R.
                                        BETA = "β={2D(D+2h)+R(D+h)}/{D(2D+R)}@  ={2×" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "+2×h)+" & format2(WIDD, "###0.000") & "×(" & format2(DEPD, "#0.000") & "+h)}@   /{" & format2(DEPD, "#0.000") & "×(2×" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' The substituted β spans three lines, and the added "@"
                                    ' closes the last of them. With D=2 and R=1 the middle line
                                    ' reads "  ={2×2.000×(2.000+2×h)+1.000×(2.000+h)}".
                                    kaku = BETA & "@"
                            End Select
                        Case 2
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' With D=2 this reads "β=(D+h)/D=(2.000+h)/2.000". Unlike
                                        ' the all-faces case, no "@" is appended.
                                        BETA = "β=(D+h)/D=(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                            End Select
                        Case 3
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+2h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' With D=2 this reads "β=(D+2h)/D=(2.000+2h)/2.000", again
                                        ' without a trailing "@".
                                        BETA = "β=(D+2h)/D=(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                            End Select
                        Case 6
                            kasi = ""
                            ' The round list is the same three one-line entries in the order all,
                            ' bottom, side. The one-side flags are not read.
                            kasi = kasi & ALLBETA & TEIBETA & SOKUBETA
                            kaku = kasi
                        Case 7
                            kasi = ""
                            If IALL = 1 Then
                                kasi = kasi & ALLBETA
                            End If
                            If ITEI = 1 Then
                                kasi = kasi & TEIBETA
                            End If
                            If ISOKU = 1 Then
                                kasi = kasi & SOKUBETA
                            End If
                            kaku = kasi
                    End Select
                Case 11
                    '角槽
                    If BigMasuKei = 1 Then
                        If IFUKASUIIAD = 1 Then
                            ' With D=2, W=1 and h=0.5 this is {2×2×3+1×2.5}/{2×(4+1)} = 14.5/10 =
                            ' 1.45, the same value the round shape gives with R=1.
                            BETA = "β={2×D×(D+2×h)+W×(D+h)}/{D×(2×D+W)}"
                        Else
                            BETA = "β=1"
                        End If
                        ALLBETA = "側面･底面浸透の場合 " & BETA & "@"
                        If IFUKASUIIAD = 1 Then
                            BETA = "β=(D+h)/D"
                        Else
                            BETA = "β=1"
                        End If
                        TEIBETA = "底面浸透の場合      " & BETA & "@"
                        If IFUKASUIIAD = 1 Then
                            BETA = "β=(D+2×h)/D"
                        Else
                            BETA = "β=1"
                        End If
                        SOKUBETA = "側面浸透の場合      " & BETA & "@"

                        ' The same dispatch as shape 10 applies: ISOKUTEID 1, 2, 3, 6 and 7, with
                        ' ISUCHI 1 or 2 where a single combination is chosen.
                        Select Case ISOKUTEID
                            Case 1
                                Select Case ISUCHI
                                    Case 1
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β={2D(D+2h)+W(D+h)}/{D(2D+W)}"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA
                                    Case 2
                                        If IFUKASUIIAD = 1 Then
                                            ' This text splits over three lines like the round
                                            ' shape's, but its last line is indented by four
                                            ' spaces instead of three.
                                            BETA = "β={2D(D+2h)+W(D+h)}/{D(2D+W)}@  ={2×" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "+2×h)+" & format2(WIDD, "###0.000") & "×(" & format2(DEPD, "#0.000") & "+h)}@    /{" & format2(DEPD, "#0.000") & "×(2×" & format2(DEPD, "#0.000") & "+" & format2(WIDD, "###0.000") & ")}"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA & "@"
                                End Select
                            Case 2
                                Select Case ISUCHI
                                    Case 1
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β=(D+h)/D"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA
                                    Case 2
                                        If IFUKASUIIAD = 1 Then
                                            ' With D=2 this reads "β=(D+h)/D=(2.000+h)/2.000" with
                                            ' no trailing "@".
                                            BETA = "β=(D+h)/D=(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA
                                End Select
                            Case 3
                                Select Case ISUCHI
                                    Case 1
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β=(D+2h)/D"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA
                                    Case 2
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β=(D+2h)/D=(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = BETA
                                End Select
                            Case 6
                                kasi = ""
                                kasi = kasi & ALLBETA & TEIBETA & SOKUBETA
                                kaku = kasi
                            Case 7
                                kasi = ""
                                If IALL = 1 Then
                                    kasi = kasi & ALLBETA
                                End If
                                If ITEI = 1 Then
                                    kasi = kasi & TEIBETA
                                End If
                                If ISOKU = 1 Then
                                    kasi = kasi & SOKUBETA
                                End If
                                kaku = kasi
                        End Select
                    Else
                        kasi = ""
                        ' The box α entries write H as a literal instead of going through DTARA,
                        ' so IHONKAND does not change them. DTARA appears in the box only in the
                        ' side α for ISOKUTEID 3.
                        ALLALPHA = "側面･底面浸透の場合   α=1@"
                        ' The box α uses H, W and L. With H=1, W=2 and L=3, bottom is 6/(2+3+6) =
                        ' 0.545 and side is 1×5/11 = 0.455, which again add up to 1.
                        TEIALPHA = "底面浸透の場合        α=W×L/(H×W+H×L+W×L)@"
                        SOKUALPHA = "側面浸透の場合        α=H×(W+L)/(H×W+H×L+W×L)@"

                        If IFUKASUIIAD = 1 Then
                            ' The box β weights the wall area D×W+D×L against the bottom W×L. With
                            ' D=1, W=2, L=3 and h=0.5, {2×5+1.5×6}/{1×11} = 1.727.
                            BETA = "β={(D+2×h)(D×W+D×L)+(D+h)×W×L}/{D×(D×W+D×L+W×L)}"
                        Else
                            BETA = "β=1"
                        End If
                        ' The β list entries for the box include the α line, like shape 5.
                        ALLBETA = "側面･底面浸透の場合  @ α=1 @" & BETA & "@"
                        If IFUKASUIIAD = 1 Then
                            BETA = "β=(D+h)/D"
                        Else
                            BETA = "β=1"
                        End If
                        ' In these β entries α is written with D, while the α list above writes H.
                        TEIBETA = "底面浸透の場合       @ α=W×L/(D×W+D×L+W×L)@ " & BETA & "@"
                        If IFUKASUIIAD = 1 Then
                            BETA = "β=(D+2×h)/D"
                        Else
                            BETA = "β=1"
                        End If
                        ' With D=1, W=2 and L=3 the side α in this entry is 1×5/11 = 0.455, and
                        ' the side β with h=0.5 is (1+1)/1 = 2.
                        SOKUBETA = "側面浸透の場合       @ α=D×(W+L)/(D×W+D×L+W×L)@ " & BETA & "@"

                        ' The box accepts ISUCHI 1 to 4 and list codes 6 to 9. Lists have only
                        ' three entries, because there are no one-side combinations here.
                        Select Case ISOKUTEID
                            ' For all faces the box follows shape 5: α is the constant 1, ISUCHI 1
                            ' and 2 print the same text, and ISUCHI 3 and 4 add β.
                            Case 1
                                Select Case ISUCHI
                                    Case 1
                                        kaku = "α=1"
                                    Case 2
                                        kaku = "α=1"
                                    Case 3
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β={(D+2h)(DW+DL)+(D+h)WL}/{D(DW+DL+WL)}"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = "α=1@" & BETA & "@"
                                    Case 4
                                        If IFUKASUIIAD = 1 Then
                                            ' Both D and L are filled in. With D=1, W=2 and L=3
                                            ' the lines read
                                            ' "={(1.000+2h)×(1.000×2.000+1.000×3.000)+(1.000+h)×2.000×3.000}"
                                            ' and
                                            ' "/{1.000×(1.000×2.000+1.000×3.000+2.000×3.000)}".
                                            BETA = "β={(D+2h)(DW+DL)+(D+h)WL}/{D(DW+DL+WL)}@  ={(" & format2(DEPD, "#0.000") & "+2h)×(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & ")+(" & format2(DEPD, "#0.000") & "+h)×" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & "}@   /{" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")}"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        ' The result is α, the symbolic β and its two continuation
                                        ' lines, each ending in "@".
                                        kaku = "α=1@" & BETA & "@"
                                End Select
                            Case 2
                                ' W and L sit in both the numerator and the denominator, so the
                                ' box's bottom α depends on the plan area as well as the walls.
                                WIDTH = "α=WL/(HW+HL+WL)"
                                HOSEI = "α=WL/(HW+HL+WL)"
                                ' Only W and L are substituted. H stays symbolic, because no
                                ' height value is used for it.
                                If LENDD + WIDD > 0 Then
                                    ' The substituted HOSEI opens with "@" and ends with "@", so
                                    ' ISUCHI 2 returns a formula line and a substituted line, both
                                    ' closed.
                                    HOSEI = HOSEI & "@  =" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & "/(H×" & format2(WIDD, "###0.000") & "+H×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")@"
                                End If
                                DWIDTH = "α=WL/(DW+DL+WL)"
                                DHOSEI = "α=WL/(DW+DL+WL)"
                                ' The guard is the sum of the three sizes, and the substituted
                                ' text is added only when that sum is positive.
                                If DEPD + LENDD + WIDD > 0 Then
                                    ' D=1, W=2 and L=3 print
                                    ' 2.000×3.000/(1.000×2.000+1.000×3.000+2.000×3.000)=0.545.
                                    DHOSEI = DHOSEI & "@  =" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & "/(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")=" & format2(WIDD * LENDD / (DEPD * WIDD + DEPD * LENDD + WIDD * LENDD), "###0.000") & "@"
                                End If
                                Select Case ISUCHI
                                    Case 1
                                        kaku = WIDTH
                                    Case 2
                                        kaku = HOSEI
                                    Case 3
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β=(D+h)/D"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        ' As in shape 5, ISUCHI 3 pairs β with the D form of α
                                        ' rather than the H form.
                                        kaku = DWIDTH & "@" & BETA & "@"
                                    Case 4
                                        If IFUKASUIIAD = 1 Then
                                            ' Only D is filled in. With D=1 this reads "β=(D+h)/D
                                            ' =(1.000+h)/1.000".
                                            BETA = "β=(D+h)/D =(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = DHOSEI & "@" & BETA & "@"
                                End Select
                            Case 3
                                ' Only this side α takes its numerator symbol from DTARA. Its
                                ' denominator is written with H whatever IHONKAND is.
                                WIDTH = "α=" & DTARA & "(W+L)/(HW+HL+WL)"
                                HOSEI = "α=" & DTARA & "(W+L)/(HW+HL+WL)"
                                If LENDD + WIDD > 0 Then
                                    ' The "@" marks inside the substituted text split it over
                                    ' three lines.
                                    HOSEI = HOSEI & "@  =H×(" & format2(WIDD, "###0.000") & "+" & format2(LENDD, "###0.000") & ")@   /(H×" & format2(WIDD, "###0.000") & "+H×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")@"
                                End If
                                DWIDTH = "α=D(W+L)/(DW+DL+WL)"
                                DHOSEI = "α=D(W+L)/(DW+DL+WL)"
                                ' The substituted D form splits over two lines, numerator then
                                ' denominator, and ends with the evaluated ratio and "@".
                                If DEPD + LENDD + WIDD > 0 Then
                                    ' With the same D=1, W=2 and L=3 this prints 1×5/11 = 0.455.
                                    DHOSEI = DHOSEI & "@  =" & format2(DEPD, "#0.000") & "×(" & format2(WIDD, "###0.000") & "+" & format2(LENDD, "###0.000") & ")@   /(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")=" & format2(DEPD * (WIDD + LENDD) / (DEPD * WIDD + DEPD * LENDD + WIDD * LENDD), "###0.000") & "@"
                                End If
                                Select Case ISUCHI
                                    Case 1
                                        kaku = WIDTH
                                    Case 2
                                        kaku = HOSEI
                                    Case 3
                                        If IFUKASUIIAD = 1 Then
                                            BETA = "β=(D+2h)/D"
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = DWIDTH & "@" & BETA & "@"
                                    Case 4
                                        If IFUKASUIIAD = 1 Then
                                            ' With D=1 this reads "β=(D+2h)/D =(1.000+2h)/1.000".
                                            BETA = "β=(D+2h)/D =(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                        Else
                                            BETA = "β=1"
                                        End If
                                        kaku = DHOSEI & "@" & BETA & "@"
                                End Select
                            Case 6
                                kasi = ""
                                ' The box lists hold three entries. ISOKU1TEI and ISOKU1 are never
                                ' read for this shape.
                                kasi = kasi & ALLALPHA & TEIALPHA & SOKUALPHA
                                kaku = kasi
                            Case 7
                                kasi = ""
                                ' The box applies the same rule as the other shapes: a flag adds
                                ' its entry only when it is exactly 1.
                                If IALL = 1 Then
                                    kasi = kasi & ALLALPHA
                                End If
                                If ITEI = 1 Then
                                    kasi = kasi & TEIALPHA
                                End If
                                If ISOKU = 1 Then
                                    kasi = kasi & SOKUALPHA
                                End If
                                kaku = kasi
                            ' Unlike shapes 8, 10 and 12, codes 8 and 9 here print the α line
                            ' together with β for each entry.
                            Case 8
                                kasi = ""
                                ' The β list keeps the order all, bottom, side, and each entry
                                ' carries its own α line.
                                kasi = kasi & ALLBETA & TEIBETA & SOKUBETA
                                kaku = kasi
                            Case 9
                                kasi = ""
                                If IALL = 1 Then
                                    kasi = kasi & ALLBETA
                                End If
                                If ITEI = 1 Then
                                    kasi = kasi & TEIBETA
                                End If
                                If ISOKU = 1 Then
                                    kasi = kasi & SOKUBETA
                                End If
                                kaku = kasi
                        End Select
                    End If
                Case 12
                    ' Shape 12 has no α strings, so it supports neither the α-list codes nor
                    ' ISUCHI 3 and 4.
                    If IFUKASUIIAD = 1 Then
                        ' Shape 12 uses the box β formulas but prints no α. Its entries break the
                        ' label and the formula onto separate lines with "@".
                        BETA = "β={(D+2×h)(D×W+D×L)+(D+h)×W×L}/{D×(D×W+D×L+W×L)}"
                    Else
                        BETA = "β=1"
                    End If
                    ' Each entry is two lines: the label, then β indented by one space.
                    ALLBETA = "側面･底面浸透の場合@ " & BETA & "@"
                    If IFUKASUIIAD = 1 Then
                        BETA = "β=(D+h)/D"
                    Else
                        BETA = "β=1"
                    End If
                    TEIBETA = "底面浸透の場合     @ " & BETA & "@"
                    If IFUKASUIIAD = 1 Then
                        BETA = "β=(D+2×h)/D"
                    Else
                        BETA = "β=1"
                    End If
                    SOKUBETA = "側面浸透の場合     @ " & BETA & "@"

                    Select Case ISOKUTEID
                        Case 1
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β={(D+2h)(DW+DL)+(D+h)WL}/{D(DW+DL+WL)}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' The substituted text spans four lines: the symbolic β,
                                        ' the wall term, the bottom term and the denominator. With
                                        ' D=1, W=2 and L=3 the second line reads "
                                        ' ={(1.000+2×h)×(1.000×2.000+1.000×3.000)".
                                        BETA = "β={(D+2h)(DW+DL)+(D+h)WL}/{D(DW+DL+WL)}@  ={(" & format2(DEPD, "#0.000") & "+2×h)×(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & ")@   +(" & format2(DEPD, "#0.000") & "+h)×" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & "}@   /{" & format2(DEPD, "#0.000") & "×(" & format2(DEPD, "#0.000") & "×" & format2(WIDD, "###0.000") & "+" & format2(DEPD, "#0.000") & "×" & format2(LENDD, "###0.000") & "+" & format2(WIDD, "###0.000") & "×" & format2(LENDD, "###0.000") & ")}"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    ' The added "@" closes the denominator line. The bottom and
                                    ' side branches below return without a trailing "@".
                                    kaku = BETA & "@"
                            End Select
                        Case 2
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' With D=1 this reads "β=(D+h)/D=(1.000+h)/1.000".
                                        BETA = "β=(D+h)/D=(" & format2(DEPD, "#0.000") & "+h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                            End Select
                        Case 3
                            Select Case ISUCHI
                                Case 1
                                    If IFUKASUIIAD = 1 Then
                                        BETA = "β=(D+2h)/D"
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                                Case 2
                                    If IFUKASUIIAD = 1 Then
                                        ' With D=1 this reads "β=(D+2h)/D=(1.000+2h)/1.000".
                                        BETA = "β=(D+2h)/D=(" & format2(DEPD, "#0.000") & "+2h)/" & format2(DEPD, "#0.000")
                                    Else
                                        BETA = "β=1"
                                    End If
                                    kaku = BETA
                            End Select
                        Case 6
                            kasi = ""
                            ' The list joins the three two-line entries in the order all, bottom,
                            ' side.
                            kasi = kasi & ALLBETA & TEIBETA & SOKUBETA
                            kaku = kasi
                        Case 7
                            kasi = ""
                            ' The flags are checked in the same fixed order as the full list, so
                            ' the relative order of entries never changes.
                            If IALL = 1 Then
                                kasi = kasi & ALLBETA
                            End If
                            If ITEI = 1 Then
                                kasi = kasi & TEIBETA
                            End If
                            If ISOKU = 1 Then
                                kasi = kasi & SOKUBETA
                            End If
                            kaku = kasi
                    End Select
            End Select
            ' The function returns kaku as it stands, including an empty string when nothing
            ' matched.
            HiSintoHoseiPrint = kaku
        End Function
    End Module
End Namespace
