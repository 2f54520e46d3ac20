' Chooses a date-range filter for a table the form reads. The single function maps a conversion
' index and a table name to a SQL WHERE clause that keeps rows whose date column, or an
' 8-character slice of a text column, lies between two given bounds. Matching runs from most
' specific to least specific: exact upper-cased table names come first, then name prefixes, and
' the first match picks the column. Each clause is built by string concatenation with the bounds
' inside single quotes, so the comparison is textual. An index or name that matches nothing yields
' an empty string instead of a clause.
Partial Public Class FrmMysqlToMariaDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the WHERE clause for one table, or an empty string. Fymd and Lymd are inserted as
    ''' given, so BETWEEN compares them as strings against the column and includes both ends. The
    ''' range is only right when the bounds have the same width and layout as the compared text, for
    ''' example two 8-character bounds against an 8-character value. Every clause starts with a
    ''' space, so it can be joined straight after a table name.
    ''' </summary>
    Private Function selectWhereSeek(convIndex As Integer, tblName As String, Fymd As String, Lymd As String) As String

        ' Default result. Every path that finds no match returns this empty string, including the
        ' listed names below that have no assignment.
        selectWhereSeek = ""

        ' Only indexes 10, 11, 31 and 3 are handled. Any other value returns the empty string
        ' without looking at the table name.
        Select Case convIndex
            ' Indexes 10 and 11 share exactly the same rules.
            Case 10, 11
                ' Three-letter prefixes are tested before two-letter ones. A C-prefixed name reads
                ' the same column as its unprefixed form: 'cjs01' upper-cases to 'CJS' and filters
                ' on js_ymd, just as 'js01' does through the inner check.
                Select Case UCase(Microsoft.VisualBasic.Left(tblName, 3))
                    Case "CJC"
                        selectWhereSeek = " WHERE jc_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CJS"
                        selectWhereSeek = " WHERE js_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CJR"
                        selectWhereSeek = " WHERE jr_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CKB"
                        selectWhereSeek = " WHERE kb_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CJY"
                        selectWhereSeek = " WHERE jy_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "'"
                    Case Else
                        ' Reached only when no three-letter prefix matched. JI shares jy_ymd with
                        ' JY, and a name with none of these prefixes leaves the result empty.
                        Select Case UCase(Microsoft.VisualBasic.Left(tblName, 2))
                            Case "JC"
                                selectWhereSeek = " WHERE jc_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "JS"
                                selectWhereSeek = " WHERE js_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "JR"
                                selectWhereSeek = " WHERE jr_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "KB"
                                selectWhereSeek = " WHERE kb_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "JY"
                                selectWhereSeek = " WHERE jy_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "JI"
                                selectWhereSeek = " WHERE jy_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "SY"
                                selectWhereSeek = " WHERE sy_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                        End Select
                End Select

            Case 31
                ' The whole name is matched first, then a four-letter prefix. Upper-casing makes
                ' both checks case-insensitive.
                Select Case UCase(tblName)
                    Case "EMRCHARTFORMS"
                        selectWhereSeek = " WHERE ecf_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case Else
                        ' Any other name beginning with EMRF, such as 'emrf_2022', filters on
                        ' emrf_ymd. Everything else under index 31 returns empty.
                        Select Case UCase(Microsoft.VisualBasic.Left(tblName, 4))
                            Case "EMRF"
                                selectWhereSeek = " WHERE emrf_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                        End Select
                End Select

            Case 3
                ' Exact, case-insensitive table names are tried first. The prefix rules under Case
                ' Else run only when none of these names matched.
                Select Case UCase(tblName)
                    Case "ADDORDER"
                        selectWhereSeek = " WHERE ad_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    ' A listed name with no assignment returns the empty string. Because its case
                    ' has matched, it never reaches the prefix rules further down, and the other
                    ' bodiless names in this list behave the same way.
                    Case "ADOPT"

                    Case "AK"
                        selectWhereSeek = " WHERE ak_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BARLIST"
                        selectWhereSeek = " WHERE bar_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BESIKLIST"
                        selectWhereSeek = " WHERE bl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BLOODIN"
                        ' The date is taken from the first 8 characters of bi_inymd, so anything
                        ' after them is ignored in the comparison.
                        selectWhereSeek = " WHERE LEFT(bi_inymd, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BLOODOUT"
                        ' Here the date sits inside the key. MID is 1-based, so characters 21 to
                        ' 28 of bo_key are compared.
                        selectWhereSeek = " WHERE MID(bo_key, 21, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BLWAIT"
                        selectWhereSeek = " WHERE bw_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BREPORT"
                        selectWhereSeek = " WHERE bre_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "BORN"

                    Case "BRSMSLIST"

                    Case "CA"
                        selectWhereSeek = " WHERE ca_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CAP"
                        selectWhereSeek = " WHERE cap_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CARD"
                        ' Several tables share one column name: CARD, CARDLOG, CASH and CASHLOG
                        ' all filter on ca_ymd, like CA.
                        selectWhereSeek = " WHERE ca_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CARDLOG"
                        selectWhereSeek = " WHERE ca_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CASH"
                        selectWhereSeek = " WHERE ca_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CASHLOG"
                        selectWhereSeek = " WHERE ca_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CONSULT"
                        selectWhereSeek = " WHERE con_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "COUNSEL"
                        selectWhereSeek = " WHERE cs_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "CT"
                        selectWhereSeek = " WHERE ct_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DEMENTIARESULTLIST"
                        ' Filters on drl_symd, while DURREASONLIST below filters on drl_ymd.
                        selectWhereSeek = " WHERE drl_symd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DURLIST"
                        selectWhereSeek = " WHERE dl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DURREASON"
                        selectWhereSeek = " WHERE durr_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DURREASONLIST"
                        selectWhereSeek = " WHERE drl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DRGREPORT"
                        selectWhereSeek = " WHERE drr_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "EMRLIST"
                        selectWhereSeek = " WHERE el_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "EMRREADINGDEMAND"
                        selectWhereSeek = " WHERE erd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "ENDO"
                        selectWhereSeek = " WHERE endo_ykymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "ENGBORN"

                    Case "ENGJINDAN"

                    Case "EQWAIT"
                        selectWhereSeek = " WHERE ew_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "EYE"

                    Case "LOGINLOG"
                        selectWhereSeek = " WHERE LEFT(ll_date, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "FD"
                        selectWhereSeek = " WHERE fd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "GCJ"
                        selectWhereSeek = " WHERE gcj_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "GNROJINDAN"

                    Case "GUMHIS"
                        selectWhereSeek = " WHERE gum_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "HGUMHIS"
                        ' HGUMHIS reads gum_ymd like GUMHIS. Because it matches exactly here, the
                        ' H-prefixed fallbacks at the end never see it.
                        selectWhereSeek = " WHERE gum_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "HILBAN"

                    Case "IBWHAKIN"

                    Case "ILBAN"

                    Case "ILSUORDER"

                    Case "INROLL"
                        selectWhereSeek = " WHERE ir_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "INSTRORDER"
                        selectWhereSeek = " WHERE io_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "INSTRORDERLIST"
                        selectWhereSeek = " WHERE iol_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "JANG"

                    Case "JANGJINDAN"

                    Case "JANGSU"

                    Case "JD"
                        selectWhereSeek = " WHERE jd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "JGSOGOEN"

                    Case "JINDANLIST"
                        ' Like BLOODIN, only the first 8 characters of jin_ymd take part in the
                        ' range test.
                        selectWhereSeek = " WHERE LEFT(jin_ymd, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "JINLIST"
                        selectWhereSeek = " WHERE jl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "JNBYONGSA"

                    Case "JNSAMANG"

                    Case "JNWHAKIN"

                    Case "JSD"
                        selectWhereSeek = " WHERE jsd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "KARDEX"
                        selectWhereSeek = " WHERE kar_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "KC"
                        selectWhereSeek = " WHERE kc_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "LTCDRGLIST"
                        selectWhereSeek = " WHERE ldl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "ME"
                        selectWhereSeek = " WHERE me_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "MEDINDATE"
                        selectWhereSeek = " WHERE mid_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NMESSAGE2"
                        selectWhereSeek = " WHERE msg2_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NMESSAGE4"
                        selectWhereSeek = " WHERE msg4_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NMESSAGE4IN"
                        ' NMESSAGE4IN compares msg4_chymd, not the msg4_ymd used by NMESSAGE4.
                        selectWhereSeek = " WHERE msg4_chymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    ' The exact NS names (NSDRG, NSIOSHEET, NSTPR, NSLOGS) win over the later
                    ' two-letter NS rule, so each keeps its own column.
                    Case "NSDRG"
                        selectWhereSeek = " WHERE nsd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NSIOSHEET"
                        ' NSIOSHEET filters on io_ymd, the same column name as INSTRORDER.
                        selectWhereSeek = " WHERE io_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NSTPR"
                        selectWhereSeek = " WHERE ntpr_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NSLOGS"
                        selectWhereSeek = " WHERE LEFT(ns_indate, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "NTP"
                        selectWhereSeek = " WHERE ntp_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "ODR"
                        selectWhereSeek = " WHERE or_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PIINFORAMTION"
                        selectWhereSeek = " WHERE pi_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PNELIST"
                        selectWhereSeek = " WHERE pne_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PROGRESSNOTE"
                        selectWhereSeek = " WHERE prog_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PSYGROUPTHERAPY"
                        selectWhereSeek = " WHERE pg_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PSYSINGLETHERAPY"
                        selectWhereSeek = " WHERE ps_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PTLIST"
                        selectWhereSeek = " WHERE pl_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PTPROGRESS"
                        selectWhereSeek = " WHERE pp_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "PTSCHEDULE"
                        ' PTSCHEDULE uses ps_ymd, the same column name as PSYSINGLETHERAPY.
                        selectWhereSeek = " WHERE ps_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "RECRUIT"

                    Case "REQUEST"

                    Case "SANGHEI"

                    Case "SASAN"

                    Case "SD"
                        selectWhereSeek = " WHERE sd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "SEPLIST"
                        selectWhereSeek = " WHERE sep_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "SIGAGSOGEN"

                    Case "SOGOEN"

                    Case "STAYOVERLIST"

                    Case "SUSUL"

                    Case "URCLIENT"

                    Case "DRUGMANAGEMENT"
                        ' The three DRUG tables each compare the first 8 characters of their
                        ' indate column.
                        selectWhereSeek = " WHERE LEFT(dm_indate, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DRUGPRODUCT"
                        selectWhereSeek = " WHERE LEFT(dp_indate, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    Case "DRUGPRODUCTCODE"
                        selectWhereSeek = " WHERE LEFT(dpl_indate, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                    ' Fallback chain for names not listed above. It tries two-letter prefixes,
                    ' then the D/HD length rule, then seven-letter prefixes and finally
                    ' three-letter prefixes, and the first hit wins.
                    Case Else
                        ' For example, 'ch0001' gives CH and filters on ch_ymd. 'CARDX' arrives
                        ' here as 'CA', which is not listed, so it runs on through the later
                        ' checks and ends empty.
                        Select Case UCase(Microsoft.VisualBasic.Left(tblName, 2))
                            Case "CH"
                                selectWhereSeek = " WHERE ch_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "LA"
                                ' LA and LS read characters 21 to 28 of their key columns, the
                                ' same slice BLOODOUT uses.
                                selectWhereSeek = " WHERE MID(la_key, 21, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "LS"
                                selectWhereSeek = " WHERE MID(ls_key, 21, 8) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "LV"
                                selectWhereSeek = " WHERE lv_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "CJ"
                                selectWhereSeek = " WHERE cj_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "CP"
                                selectWhereSeek = " WHERE cp_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "KJ"
                                selectWhereSeek = " WHERE kj_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "SN"
                                selectWhereSeek = " WHERE sn_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "ST"
                                selectWhereSeek = " WHERE st_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "TT"
                                ' TT filters on tt_snymd rather than a plain ymd column.
                                selectWhereSeek = " WHERE tt_snymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "GD"
                                selectWhereSeek = " WHERE gd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "MD"
                                selectWhereSeek = " WHERE md_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            ' This catches NS names other than the four exact ones above;
                            ' 'NS2023', for instance, filters on ns_ymd.
                            Case "NS"
                                selectWhereSeek = " WHERE ns_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case "VS"
                                selectWhereSeek = " WHERE vs_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                            Case Else
                                ' Length is part of this rule. 'D12345678' (length 9) and
                                ' 'HD12345678' (length 10) filter on dd_ymd, while 'D1234567'
                                ' (length 8) falls through. This test runs before the seven-letter
                                ' check, so a 9-character name like 'DURMEDI01' gets dd_ymd, and
                                ' only DURMEDI names of other lengths reach drm_ymd.
                                If (Microsoft.VisualBasic.Left(UCase(tblName), 1) = "D" And Len(tblName) = 9) Or (Microsoft.VisualBasic.Left(UCase(tblName), 2) = "HD" And Len(tblName) = 10) Then
                                    selectWhereSeek = " WHERE dd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                Else
                                    ' Seven-letter prefixes, reached only by names that failed
                                    ' every earlier test.
                                    Select Case UCase(Microsoft.VisualBasic.Left(tblName, 7))
                                        Case "EMRSIGN"
                                            ' Only the first 8 characters of es_date are compared.
                                            selectWhereSeek = " WHERE LEFT(es_date, 8 ) BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                        Case "EMRCERT"
                                            selectWhereSeek = " WHERE ec_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                        Case "DURMEDI"
                                            selectWhereSeek = " WHERE drm_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                        Case Else
                                            ' HGD and HCH reuse the columns of GD and CH, so
                                            ' 'hgd01' filters on gd_ymd. A name that matches
                                            ' nothing here ends with the empty default.
                                            Select Case UCase(Microsoft.VisualBasic.Left(tblName, 3))
                                                Case "HGD"
                                                    selectWhereSeek = " WHERE gd_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                                Case "HCH"
                                                    selectWhereSeek = " WHERE ch_ymd BETWEEN '" & Fymd & "' AND '" & Lymd & "' "
                                            End Select
                                    End Select
                                End If
                        End Select

                End Select
        End Select

    End Function

End Class
