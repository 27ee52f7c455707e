' Maps a short table code (sTabRad) and a size code (sSize) to a comma-separated list of column
' names. Through ByRef arguments it also reports the physical table name and, for five table
' codes, a companion table code and name. Control runs through one outer Select Case on the table
' code. For the larger tables an inner Select Case on the size picks the list, built by joining
' string fragments. Everything is decided in one call: the companion outputs are cleared first,
' while sTab is written only when the table code matches. Spaces are stripped from the list before
' it is returned.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Lists
Imports System.Windows.Forms
Imports Ionic.Zip
Imports C1.Win.C1List
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports C1.C1Excel

Partial Module ModLib

    ''' <summary>
    ''' All five parameters are ByRef, so callers must pass variables to read sTab, sTabRad2 and
    ''' sTab2 back. sSize and sTabRad are only read. With an unknown sTabRad the function returns an
    ''' empty string, and sTab keeps whatever value the caller passed in.
    ''' </summary>
    Public Function ColSeqLists(ByRef sSize As String, ByRef sTabRad As String, ByRef sTab As String, Optional ByRef sTabRad2 As String = "", Optional ByRef sTab2 As String = "") As String
        ColSeqLists = ""
        ' The companion outputs are reset on every call. Only TAXO, RELV, SITE, SRCE and OBSE set
        ' them again, so any other table code returns them empty rather than holding a value from
        ' the caller's previous use of the same variables.
        sTabRad2 = "" : sTab2 = ""

        ' Stays empty when the table code or, inside a sized case, the size code matches no
        ' branch. An empty string is then what the function returns.
        Dim sChoix As String = ""

        ' Each branch matches the whole code exactly. Codes such as ODAT, RDAT, GDAT, SDAT and
        ' UDAT also appear further down, so the sTabRad2 value set by a parent branch can be
        ' passed back in to get that companion table's columns.
        Select Case sTabRad
            Case "TAXO"

                ' Four sizes are recognised: ALL, MIN, TSTD and TALL. ALL and MIN list stored key
                ' columns ending in _CHOI_ID. TSTD and TALL list the same fields without the _ID
                ' suffix. An unrecognised size leaves sChoix empty, but sTab and the companion
                ' outputs below are still set.
                Select Case sSize

                    Case "ALL"

                        sChoix = "TAXO_ID,TAXO_ORD_C,TAXO_FAM_C,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_ALTNOM,TAXO_ANCEST_C," _
                     & "TAXO_PARENT_ID,TAXO_SYNONYM_ID,TAXO_MNHN_ID,TAXO_CATEG_CHOI_ID,TAXO_RAN_CHOI_ID," _
                     & "TAXO_VALI_CHOI_ID,TAXO_SRCE_ID,TAXO_SOURCE_CODE,TAXO_GPROTECT_C_CHOI_ID,TAXO_SEQU_ID," _
                     & "TAXO_TEMP1,TAXO_TEMP2,TAXO_TEMP3,TAXO_TEMP4,TAXO_TEMP5,TAXO_TEMP6," _
                     & "TAXO_COMMENT,TAXO_MARQ_L,TAXO_CREA_DATH,TAXO_CREA_USER_ID,TAXO_LMOD_DATH,TAXO_LMOD_USER_ID"

                    Case "MIN"

                        sChoix = "TAXO_ID,TAXO_ORD_C,TAXO_FAM_C,TAXO_LATIN_C,TAXO_VERNACUL," _
                     & "TAXO_PARENT_ID,TAXO_SYNONYM_ID,TAXO_MNHN_ID,TAXO_CATEG_CHOI_ID,TAXO_RAN_CHOI_ID,TAXO_VALI_CHOI_ID,TAXO_TEMP1"

                    Case "TSTD"

                        sChoix = "TAXO_ID,TAXO_CATEG_CHOI,TAXO_RAN_CHOI,TAXO_MNHN_ID,TAXO_VALI_CHOI," _
                     & "TAXO_LATIN_C,TAXO_VERNACUL,TAXO_ORD_C,TAXO_FAM_C," _
                     & "TAXO_GPROTECT_C_CHOI,TAXO_COMMENT"

                    Case "TALL"

                        sChoix = "TAXO_ID,TAXO_ORD_C,TAXO_FAM_C,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_ALTNOM,TAXO_ANCEST_C," _
                    & "TAXO_MNHN_ID,TAXO_CATEG_CHOI,TAXO_RAN_CHOI,TAXO_VALI_CHOI,TAXO_SRCE_ID,TAXO_SOURCE_CODE," _
                    & "TAXO_GPROTECT_C_CHOI,TAXO_COMMENT,TAXO_CREA_DATH,TAXO_LMOD_DATH"
                End Select

                ' Set after the size switch, so the table name and companion are returned even
                ' when no size matched. TAXO's companion is UDAT, not the separate TDAT code
                ' handled near the end.
                sTab = "RNF_TAXO"
                sTabRad2 = "UDAT"
                sTab2 = "RNF_UDAT"

            Case "CHOI"

                Select Case sSize

                    ' ALL and MIN return the same list, including the marker and audit columns
                    ' (CHOI_MARQ_L to CHOI_LMOD_USER_ID). TSTD and TALL stop at CHOI_COMMENT.
                    Case "ALL", "MIN"

                        sChoix = "CHOI_ID,CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR,CHOI_DETAIL,CHOI_FACT,CHOI_SEQU_L,CHOI_PROG," _
                                     & "CHOI_COMMENT,CHOI_MARQ_L,CHOI_CREA_DATH,CHOI_CREA_USER_ID,CHOI_LMOD_DATH,CHOI_LMOD_USER_ID"

                    Case "TSTD", "TALL"

                        sChoix = "CHOI_ID,CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR,CHOI_DETAIL,CHOI_FACT,CHOI_SEQU_L,CHOI_PROG," _
                                     & "CHOI_COMMENT"

                End Select

                sTab = "RNF_CHOI"

            Case "COBS"

                Select Case sSize

                    ' ALL, MIN and TSTD share one 20-column list. TALL repeats it and then appends
                    ' taxon columns.
                    Case "ALL", "MIN", "TSTD"

                        sChoix = "COBS_BASEID,COBS_ID,COBS_ORIGID,COBS_TAXO_ID,COBS_DATE,COBS_DATE2," _
                            & "COBS_OBSVNOM,COBS_PCOLE," _
                            & "COBS_RELVNOM," _
                            & "COBS_NOMBRE,COBS_PLACE,COBS_LAT,COBS_LON,COBS_ESPROT,COBS_COMMUNE," _
                            & "COBS_PROCLOC,COBS_RESTRICT,COBS_DIVDON,COBS_TEMP,COBS_LMOD_DATH"

                    Case "TALL"

                        sChoix = "COBS_BASEID,COBS_ID,COBS_ORIGID,COBS_TAXO_ID,COBS_DATE,COBS_DATE2," _
                            & "COBS_OBSVNOM,COBS_PCOLE," _
                            & "COBS_RELVNOM," _
                            & "COBS_NOMBRE,COBS_PLACE,COBS_LAT,COBS_LON,COBS_ESPROT,COBS_COMMUNE," _
                            & "COBS_PROCLOC,COBS_RESTRICT,COBS_DIVDON,COBS_TEMP,COBS_LMOD_DATH"

                        ' The appended fragment starts with a comma because the base list ends
                        ' without one. With the 10 TAXO names added, TALL returns 30 columns.
                        sChoix = sChoix & ",TAXO_ID,TAXO_ORD_C,TAXO_FAM_C,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_PARENT_ID," _
                        & "TAXO_MNHN_ID,TAXO_CATEG_CHOI,TAXO_RAN_CHOI,TAXO_VALI_CHOI"

                End Select

                sTab = "RNF_COBS"

            Case "HABI"

                Select Case sSize

                    Case "ALL"

                        sChoix = "HABI_ID,HABI_CODE,HABI_NOM,HABI_DESCRIPT,HABI_ASCEND_C,HABI_PARENT_ID,HABI_SYNONYM_ID,HABI_CATEG_CHOI_ID,HABI_RAN_CHOI_ID,HABI_VALI_CHOI_ID," _
                            & "HABI_SRCE_ID,HABI_SOURCE_CODE,HABI_LOCAL,HABI_SEQU_ID,HABI_COMMENT," _
                            & "HABI_MARQ_L,HABI_CREA_DATH,HABI_CREA_USER_ID,HABI_LMOD_DATH,HABI_LMOD_USER_ID"

                    Case "MIN"

                        sChoix = "HABI_ID,HABI_CODE,HABI_NOM,HABI_DESCRIPT,HABI_ASCEND_C,HABI_PARENT_ID,HABI_SYNONYM_ID,HABI_CATEG_CHOI_ID,HABI_RAN_CHOI_ID,HABI_VALI_CHOI_ID"

                    Case "TSTD", "TALL"

                        ' Unlike the other HABI sizes, this list has no HABI_ID column and starts
                        ' with the three _CHOI fields.
                        sChoix = "HABI_CATEG_CHOI,HABI_RAN_CHOI,HABI_VALI_CHOI,HABI_CODE,HABI_NOM,HABI_DESCRIPT,HABI_ASCEND_C,HABI_COMMENT"

                End Select

                sTab = "RNF_HABI"

            Case "LIST"

                ' LIST, DESC, TRIG and PARA ignore sSize and always return the same columns, with
                ' no companion table.
                sChoix = "LIST_ID,LIST_NOM,LIST_COMMENT"

                sTab = "RNF_LIST"

            Case "DESC"

                sChoix = "D_FORM,D_PROCESS,D_CONTROL,D_FIELD,D_DEFI,D_TAB,D_UPDATE,D_EXTRACT"

                sTab = "SYS_DESC"

            Case "TRIG"

                sChoix = "T_FORM,T_CONTROL,T_LIST,T_CAPTION,T_TOOLTIP,T_MANDAT,T_DEFAULT," _
                            & "T_INVIS,T_DISABL,T_LAYOUT,T_EVENT,T_TRIGVAL,T_TRIGOBJ"

                sTab = "SYS_TRIG"

            Case "PARA"

                sChoix = "P_USER_ID,P_PARAM_ID,P_NOM"

                sTab = "RNF_PARA"

            Case "RELV"

                Select Case sSize

                    Case "ALL"

                        sChoix = "RELV_ID,RELV_NOM,RELV_CATEG_CHOI_ID,RELV_PROP_ID,RELV_PROP_LIBEL,RELV_1DATE_C,RELV_2DATE_C,RELV_COMMENT," _
                            & "RELV_MARQ_L,RELV_CREA_DATH,RELV_CREA_USER_ID,RELV_LMOD_DATH,RELV_LMOD_USER_ID,RELV_REPL_DATH,RELV_REPL_ORIG"

                    Case "MIN"

                        sChoix = "RELV_ID,RELV_NOM,RELV_CATEG_CHOI_ID,RELV_PROP_ID"

                    Case "TSTD", "TALL"

                        sChoix = "RELV_ID,RELV_CATEG_CHOI,RELV_NOM,RELV_1DATE_C,RELV_2DATE_C,RELV_COMMENT"

                        ' TSTD and TALL add owner fields under the PROP_ prefix after the RELV_
                        ' columns. The leading comma joins them onto the list above.
                        sChoix = sChoix & ",PROP_ID,PROP_NOM,PROP_PRENOM,PROP_INIT,PROP_COMPID,PROP_COMPNOM_C,PROP_REFERENCE," _
                            & "PROP_CATEG_CHOI,PROP_EMAIL,PROP_LIBEL"
                End Select

                sTab = "RNF_RELV"
                sTabRad2 = "RDAT"
                sTab2 = "RNF_RDAT"

            Case "SITE"

                Select Case sSize

                    Case "ALL"

                        ' The ALL list is built in three steps. Each of the first two fragments
                        ' ends with a trailing comma, so the next concatenation continues the
                        ' list. Only the last fragment ends without one, which keeps the result
                        ' free of an empty trailing entry.
                        sChoix = "SITE_ID,SITE_NOM,SITE_TYPE_CHOI_ID,SITE_CATEG_CHOI_ID,SITE_PARENT_ID,SITE_ASCEND_C," _
                        & "SITE_METHLOC_CHOI_ID,SITE_HABI_ID,SITE_HABI_OCCUP,SITE_LAT,SITE_LON,SITE_DUM,SITE_CAR,SITE_ALT," _
                        & "SITE_SUPERFICIE,SITE_CONSERV_CHOI_ID,SITE_COMMUNE_CHOI_ID,SITE_RNFCODE_CHOI_ID," _
                        & "SITE_ZONAGE,SITE_REF_SIG,SITE_SIG_OBJ_ID,SITE_REF_EXT,SITE_WAYPOINT,SITE_CARTE,"

                        sChoix = sChoix & "SITE_COULEUR,SITE_EPAISSEUR,SITE_LONG_C,SITE_AIRE_C,SITE_POLY,"

                        sChoix = sChoix & "SITE_TEMP2,SITE_TEMP3,SITE_TEMP4,SITE_TEMP5,SITE_TEMP6," _
                        & "SITE_COMMENT,SITE_MARQ_L,SITE_CREA_DATH,SITE_CREA_USER_ID,SITE_LMOD_DATH,SITE_LMOD_USER_ID," _
                        & "SITE_REPL_DATH,SITE_REPL_ORIG"

                    Case "MIN"

                        sChoix = "SITE_ID,SITE_NOM,SITE_TYPE_CHOI_ID,SITE_CATEG_CHOI_ID,SITE_PARENT_ID,SITE_ASCEND_C," _
                        & "SITE_HABI_ID,SITE_LAT,SITE_LON,SITE_CAR,SITE_POLY," _
                        & "SITE_COMMUNE_CHOI_ID,SITE_RNFCODE_CHOI_ID"

                    Case "TSTD"

                        ' TSTD mixes site fields with HABI_CODE and HABI_NOM, names taken from the
                        ' habitat table rather than the site table.
                        sChoix = "SITE_ID,SITE_CATEG_CHOI,SITE_TYPE_CHOI,SITE_NOM,SITE_PARENT,SITE_RNFCODE_CHOI,HABI_CODE,HABI_NOM," _
                        & "SITE_LAT,SITE_LON,SITE_CAR,SITE_COMMUNE_CHOI,SITE_COMMENT"

                    Case "TALL"

                        ' Same fragment pattern as ALL, with trailing commas carried between
                        ' steps. The fields use the _CHOI form instead of _CHOI_ID.
                        sChoix = "SITE_ID,SITE_NOM,SITE_TYPE_CHOI,SITE_CATEG_CHOI,SITE_ASCEND_C," _
                    & "SITE_METHLOC_CHOI,SITE_HABI_ID,SITE_HABI_OCCUP,SITE_LAT,SITE_LON,SITE_CAR,SITE_ALT," _
                    & "SITE_SUPERFICIE,SITE_CONSERV_CHOI,SITE_COMMUNE_CHOI,SITE_RNFCODE_CHOI," _
                    & "SITE_ZONAGE,SITE_REF_SIG,SITE_SIG_OBJ_ID,SITE_REF_EXT,SITE_WAYPOINT,SITE_CARTE,"

                        sChoix = sChoix & "SITE_COULEUR,SITE_EPAISSEUR,SITE_LONG_C,SITE_AIRE_C,SITE_POLY,"

                        ' Of the temporary columns, only SITE_TEMP5 is included at this size.
                        sChoix = sChoix & "SITE_TEMP5,"

                        sChoix = sChoix & "SITE_COMMENT,SITE_MARQ_L,SITE_CREA_DATH,SITE_LMOD_DATH," _
                    & "SITE_REPL_DATH,SITE_REPL_ORIG"

                        ' After the site columns, TALL appends nine HABI_ columns. The leading
                        ' comma is needed because the fragment before it ends without one.
                        sChoix = sChoix & ",HABI_ID,HABI_CODE,HABI_NOM,HABI_DESCRIPT," _
                                & "HABI_ASCEND_C,HABI_CATEG_CHOI,HABI_RAN_CHOI,HABI_PARENT_ID,HABI_VALI_CHOI"

                End Select

                sTab = "RNF_SITE"
                sTabRad2 = "SDAT"
                sTab2 = "RNF_SDAT"

            Case "SRCE"

                Select Case sSize

                    Case "ALL"

                        sChoix = "SRCE_ID,SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_COMPID,SRCE_COMPNOM_C,SRCE_REFERENCE," _
                        & "SRCE_LIBEL_C,SRCE_ORGA_ID,SRCE_CATEG_CHOI_ID,SRCE_ADRESSE,SRCE_TEL,SRCE_GSM,SRCE_FAX,SRCE_EMAIL," _
                        & "SRCE_COMMENT,SRCE_MARQ_L,SRCE_CREA_DATH,SRCE_CREA_USER_ID,SRCE_LMOD_DATH,SRCE_LMOD_USER_ID," _
                        & "SRCE_REPL_DATH,SRCE_REPL_ORIG"

                    Case "MIN"

                        sChoix = "SRCE_ID,SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_COMPID,SRCE_COMPNOM_C,SRCE_REFERENCE," _
                        & "SRCE_CATEG_CHOI_ID,SRCE_EMAIL"

                    Case "TSTD"

                        sChoix = "SRCE_ID,SRCE_CATEG_CHOI,SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_COMPID,SRCE_COMPNOM_C,SRCE_REFERENCE" _
                        & ",SRCE_EMAIL,SRCE_COMMENT"

                    Case "TALL"

                        sChoix = "SRCE_ID,SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_COMPID,SRCE_COMPNOM_C,SRCE_REFERENCE," _
                            & "SRCE_LIBEL_C,SRCE_CATEG_CHOI,SRCE_ADRESSE,SRCE_TEL,SRCE_GSM,SRCE_FAX,SRCE_EMAIL," _
                        & "SRCE_COMMENT,SRCE_CREA_DATH,SRCE_LMOD_DATH,SRCE_REPL_DATH,SRCE_REPL_ORIG"

                End Select

                sTab = "RNF_SRCE"
                sTabRad2 = "GDAT"
                sTab2 = "RNF_GDAT"

            Case "OBSE"

                Select Case sSize

                    Case "ALL"

                        ' Several fragments here contain spaces after commas (for example ",
                        ' OBSE_ACTIV_CHOI_ID"). These survive until the Replace at the end turns
                        ' them into ",OBSE_ACTIV_CHOI_ID". Any new fragment may therefore be
                        ' spaced freely, but a column name must never contain a space.
                        sChoix = "OBSE_ID,OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR," _
                                    & "OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI_ID,OBSE_PCOLE_CHOI_ID,OBSE_VALIDAT_CHOI_ID," _
                                    & "OBSE_CONFID_CHOI_ID,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_DUM,OBSE_CAR,OBSE_ALT," _
                                    & "OBSE_SIG_OBJ_ID,OBSE_WAYPOINT,OBSE_SEX_CHOI_ID,OBSE_STADE_CHOI_ID,OBSE_AGE," _
                                    & "OBSE_AGEUNIT_CHOI_ID,OBSE_ABOND_CHOI_ID,OBSE_NOMBRE,OBSE_PRECIS_CHOI_ID,OBSE_SOCI_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_COMPDIR_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_CONTACT2_CHOI_ID," _
                                    & " OBSE_ACTIV_CHOI_ID, OBSE_CARACT_CHOI_ID, OBSE_ETAT_CHOI_ID, OBSE_DERANGO_CHOI_ID, OBSE_DERANGI_CHOI_ID," _
                            & "OBSE_TAXOREF, OBSE_NEBUL_CHOI_ID, OBSE_PRECIP_CHOI_ID, OBSE_VENT_CHOI_ID, OBSE_VENTDIR_CHOI_ID, OBSE_VISIB_CHOI_ID," _
                            & " OBSE_SOL_CHOI_ID,OBSE_TPTAIR, OBSE_EAU_CHOI_ID, OBSE_EAUDIR_CHOI_ID, OBSE_MULTICR, OBSE_BAGUE," _
                            & " OBSE_TEMP1, OBSE_TEMP2, OBSE_TEMP3, OBSE_TEMP4," _
                            & " OBSE_UUID,OBSE_SINP," _
                                    & "OBSE_COMMENT,OBSE_ZP_ID,OBSE_CREA_DATH,OBSE_CREA_USER_ID," _
                                    & "OBSE_LMOD_DATH,OBSE_LMOD_USER_ID,OBSE_REPL_DATH,OBSE_REPL_ORIG"

                    Case "MIN"

                        ' MIN mirrors ALL but leaves out OBSE_DUM, OBSE_TEMP1 to OBSE_TEMP4,
                        ' OBSE_UUID, OBSE_SINP, OBSE_CREA_DATH and OBSE_CREA_USER_ID. It keeps the
                        ' LMOD and REPL columns.
                        sChoix = "OBSE_ID,OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR," _
                                    & "OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI_ID,OBSE_PCOLE_CHOI_ID,OBSE_VALIDAT_CHOI_ID," _
                                    & "OBSE_CONFID_CHOI_ID,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT," _
                                    & "OBSE_SIG_OBJ_ID,OBSE_WAYPOINT,OBSE_SEX_CHOI_ID,OBSE_STADE_CHOI_ID,OBSE_AGE," _
                                    & "OBSE_AGEUNIT_CHOI_ID,OBSE_ABOND_CHOI_ID,OBSE_NOMBRE,OBSE_PRECIS_CHOI_ID,OBSE_SOCI_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_COMPDIR_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_CONTACT2_CHOI_ID," _
                                    & " OBSE_ACTIV_CHOI_ID, OBSE_CARACT_CHOI_ID, OBSE_ETAT_CHOI_ID, OBSE_DERANGO_CHOI_ID, OBSE_DERANGI_CHOI_ID," _
                            & "OBSE_TAXOREF, OBSE_NEBUL_CHOI_ID, OBSE_PRECIP_CHOI_ID, OBSE_VENT_CHOI_ID, OBSE_VENTDIR_CHOI_ID, OBSE_VISIB_CHOI_ID," _
                            & " OBSE_SOL_CHOI_ID,OBSE_TPTAIR, OBSE_EAU_CHOI_ID, OBSE_EAUDIR_CHOI_ID, OBSE_MULTICR, OBSE_BAGUE," _
                            & "OBSE_COMMENT,OBSE_ZP_ID,OBSE_LMOD_DATH,OBSE_LMOD_USER_ID,OBSE_REPL_DATH,OBSE_REPL_ORIG"

                    Case "TSTD"

                        ' TSTD draws its columns from several prefixes (TAXO_, RELV_, OBSV_,
                        ' DETM_, SITE_, HABI_) alongside the OBSE_ ones, in the order listed.
                        sChoix = "OBSE_ID,TAXO_CATEG_CHOI,TAXO_LATIN_C,TAXO_VERNACUL,OBSE_PCOLE_CHOI,RELV_NOM,OBSE_NOM,OBSE_DATE," _
                                    & "OBSV_LIBEL,DETM_LIBEL,OBSE_CONFID_CHOI," _
                                & "OBSE_VALIDAT_CHOI,SITE_NOM,HABI_CODE,HABI_NOM,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_PLACE,OBSE_NOMBRE," _
                                & "OBSE_ABOND_CHOI,OBSE_PRECIS_CHOI,OBSE_COMMENT"

                    Case "TALL"

                        ' The base TALL list uses the _CHOI form. Six joined groups are then
                        ' appended in a fixed order: OBSV, DETM, RELV, SITE, TAXO, HABI.
                        sChoix = "OBSE_ID,OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR," _
                                    & "OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI,OBSE_PCOLE_CHOI,OBSE_VALIDAT_CHOI," _
                                    & "OBSE_CONFID_CHOI,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT,OBSE_SIG_OBJ_ID," _
                                    & "OBSE_WAYPOINT,OBSE_STADE_CHOI,OBSE_AGE,OBSE_AGEUNIT_CHOI,OBSE_ABOND_CHOI,OBSE_NOMBRE,OBSE_PRECIS_CHOI," _
                                    & "OBSE_SOCI_CHOI,OBSE_COMP_CHOI,OBSE_COMPDIR_CHOI,OBSE_CONTACT_CHOI,OBSE_CONTACT2_CHOI," _
                                    & "OBSE_ACTIV_CHOI,OBSE_CARACT_CHOI,OBSE_ETAT_CHOI,OBSE_DERANGO_CHOI," _
                        & "OBSE_DERANGI_CHOI,OBSE_TAXOREF,OBSE_NEBUL_CHOI,OBSE_PRECIP_CHOI,OBSE_VENT_CHOI," _
                        & "OBSE_VENTDIR_CHOI,OBSE_VISIB_CHOI,OBSE_SOL_CHOI,OBSE_TPTAIR,OBSE_EAU_CHOI," _
                        & "OBSE_EAUDIR_CHOI,OBSE_MULTICR,OBSE_BAGUE,OBSE_COMMENT,OBSE_ZP_ID,OBSE_CREA_DATH,OBSE_LMOD_DATH," _
                                    & "OBSE_REPL_DATH,OBSE_REPL_ORIG"

                        ' Each appended group begins with a comma because every preceding fragment
                        ' ends without one.
                        sChoix = sChoix & ",OBSV_ID,OBSV_NOM,OBSV_PRENOM,OBSV_INIT,OBSV_COMPID,OBSV_COMPNOM_C,OBSV_REFERENCE," _
                        & "OBSV_CATEG_CHOI,OBSV_EMAIL,OBSV_ADRESSE,OBSV_TEL,OBSV_GSM,OBSV_LIBEL"

                        sChoix = sChoix & ",DETM_ID,DETM_NOM,DETM_PRENOM,DETM_INIT,DETM_COMPID,DETM_COMPNOM_C,DETM_REFERENCE," _
                        & "DETM_CATEG_CHOI,DETM_EMAIL,DETM_ADRESSE,DETM_TEL,DETM_GSM,DETM_LIBEL"

                        sChoix = sChoix & ",RELV_ID,RELV_NOM,RELV_CATEG_CHOI,RELV_PROP_ID"

                        sChoix = sChoix & ",SITE_ID,SITE_NOM,SITE_TYPE_CHOI,SITE_CATEG_CHOI,SITE_PARENT_ID,SITE_ASCEND_C," _
                        & "SITE_HABI_ID,SITE_LAT,SITE_LON,SITE_CAR,SITE_POLY,SITE_COMMUNE_CHOI,SITE_RNFCODE_CHOI,SITE_ZONAGE," _
                        & "SITE_REF_SIG,SITE_SIG_OBJ_ID,SITE_REF_EXT,SITE_LONG_C,SITE_AIRE_C"

                        sChoix = sChoix & ",TAXO_ID,TAXO_ORD_C,TAXO_FAM_C,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_PARENT_ID," _
                        & "TAXO_MNHN_ID,TAXO_CATEG_CHOI,TAXO_RAN_CHOI,TAXO_VALI_CHOI,TAXO_TEMP1"

                        sChoix = sChoix & ",HABI_ID,HABI_CODE,HABI_NOM,HABI_DESCRIPT," _
                                & "HABI_ASCEND_C,HABI_CATEG_CHOI,HABI_RAN_CHOI,HABI_PARENT_ID,HABI_VALI_CHOI"

                        ' OBSE_UUID is placed last, after all the joined groups, rather than with
                        ' the other OBSE_ columns.
                        sChoix = sChoix & ",OBSE_UUID"

                End Select


                ' The OBSE table pairs with the ODAT companion code and the RNF_ODAT table.
                sTab = "RNF_OBSE"
                sTabRad2 = "ODAT"
                sTab2 = "RNF_ODAT"

            ' ATLAS ignores sSize. Several of its names carry no table prefix (BASEID, OGLAT,
            ' OGLON, OGINSEE, OGCOMMUNE).
            Case "ATLAS"

                ' Vue en tableau de SerenAtlas : une colonne par colonne de WWW_ATLS, dans son ordre
                ' (ATLS_BASEID ... ATLS_LMOD_DATH), sur les observations.
                sChoix = "BASEID,OBSE_ID,TAXO_ID,TAXO_REFESP_ID,TAXO_CATEG_CHOI,OBSE_DATE,OBSV_LIBEL,OBSE_CONFID_CHOI," _
                        & "OBSE_VALIDAT_CHOI,OBSE_NOMBRE,OGLAT,OGLON,OGINSEE,OGCOMMUNE,OBSE_L93F1,OBSE_L93F5,OBSE_L93F10,OBSE_LMOD_DATH"

                ' Reuses the RNF_OBSE table name but sets no companion, so sTabRad2 and sTab2 stay
                ' empty from their reset at the start.
                sTab = "RNF_OBSE"

            Case "USER"

                ' USER ignores sSize and always returns its full column list, including USER_PASS.
                sChoix = "USER_ID,USER_SRCE_ID,USER_PASS,USER_AUTH_CART,USER_AUTH_CHOI," _
                        & "USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE," _
                        & "USER_AUTH_TAXO,USER_AUTH_CONF,USER_COMMENT,USER_MARQ_L,USER_CREA_DATH,USER_CREA_USER_ID," _
                        & "USER_LMOD_DATH,USER_LMOD_USER_ID"

                sTab = "RNF_USER"

            Case "DDAT"

                ' DDAT ignores sSize. Its first two columns, DDAT_TABRAD and DDAT_TAB_ID, pair a
                ' table code with a row id.
                sChoix = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM,DDAT_CATEG,DDAT_PATH,DDAT_VOLUME,DDAT_COMMENT," _
                & "DDAT_CREA_DATH,DDAT_CREA_USER_ID," _
                        & "DDAT_LMOD_DATH,DDAT_LMOD_USER_ID,DDAT_REPL_DATH,DDAT_REPL_ORIG"

                sTab = "RNF_DDAT"

            Case "ODAT"

                ' ODAT, RDAT, GDAT and SDAT share one four-column shape: owner id, list id, choice
                ' id and name. These are the companions returned by the OBSE, RELV, SRCE and SITE
                ' branches.
                sChoix = "ODAT_OBSE_ID,ODAT_C_LIST_ID,ODAT_CHOI_ID,ODAT_NOM"

                sTab = "RNF_ODAT"

            Case "RDAT"

                sChoix = "RDAT_RELV_ID,RDAT_C_LIST_ID,RDAT_CHOI_ID,RDAT_NOM"

                sTab = "RNF_RDAT"

            Case "GDAT"

                sChoix = "GDAT_SRCE_ID,GDAT_C_LIST_ID,GDAT_CHOI_ID,GDAT_NOM"

                sTab = "RNF_GDAT"

            Case "SDAT"

                sChoix = "SDAT_SITE_ID,SDAT_C_LIST_ID,SDAT_CHOI_ID,SDAT_NOM"

                sTab = "RNF_SDAT"

            Case "TDAT"

                ' TDAT has the same shape as the other companion tables plus TDAT_LMOD_USER_ID,
                ' making five columns.
                sChoix = "TDAT_TAXO_ID,TDAT_C_LIST_ID,TDAT_CHOI_ID,TDAT_NOM,TDAT_LMOD_USER_ID"

                sTab = "RNF_TDAT"

            Case "UDAT"

                ' UDAT is the companion returned by the TAXO branch and has the plain four-column
                ' shape.
                sChoix = "UDAT_TAXO_ID,UDAT_C_LIST_ID,UDAT_CHOI_ID,UDAT_NOM"

                sTab = "RNF_UDAT"

            Case "PCOL"

                sChoix = "PCOL_FORMUL,PCOL_TAXO_ID,PCOL_SEQ,PCOL_TAXO_LATIN_C,PCOL_TAXO_VERNACUL"

                sTab = "RNF_PCOL"

            Case "BASE"

                ' BASE, MARQ and VERS map to SYS_ tables, with no size variants and no companion.
                sChoix = "B_ID,B_PARENT_ID,B_PARENT_EMAIL,B_CHILD_ID,B_CHILD_EMAIL,B_RELV,B_SITE,B_SRCE,B_OBSE"

                sTab = "SYS_BASE"

            Case "MARQ"

                sChoix = "M_USR,M_TAB,M_BID,M_ID,M_SEQ,M_NOM"

                sTab = "SYS_MARQ"

            Case "VERS"

                sChoix = "V_ID,V_NOM,V_COMMENT,V_CREA_DATH,V_CREA_USER_ID"

                sTab = "SYS_VERS"

            Case "OGLL"

                ' OGLL and SGLL map to TMP_ tables holding an id, a latitude, a longitude and a
                ' name.
                sChoix = "OGLL_OBSE_ID,OGLL_LAT,OGLL_LON,OGLL_NOM"

                sTab = "TMP_OGLL"

            Case "SGLL"

                sChoix = "SGLL_SITE_ID,SGLL_LAT,SGLL_LON,SGLL_NOM"

                sTab = "TMP_SGLL"

            Case "POLY"

                ' POLY ignores sSize and returns its fourteen columns for RNF_POLY.
                sChoix = "POLY_CODE,POLY_SEQ,POLY_NBR,POLY_CODE2,POLY_NOM,POLY_CATEG,POLY_NV,POLY_TYPE," _
                            & "POLY_MINLAT,POLY_MAXLAT,POLY_MINLON,POLY_MAXLON,POLY_CHAIN,POLY_COMMENT"

                sTab = "RNF_POLY"

        End Select

        ' Every space is removed, not only those after commas. An unmatched table code or size
        ' yields an empty string here. The earlier assignment of the result is overwritten by this
        ' line.
        ColSeqLists = Replace(sChoix, " ", "")

    End Function

End Module
