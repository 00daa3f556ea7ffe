' Maps a requested size to a listed size and a listed size to a per-size value, for each material
' string and for the "OD" or "ID" basis named by dn_id. odaberi_profil_prvi_put rounds a minimum
' up to the smallest listed size for the material and returns it as text, or "0" when nothing
' fits. vrati_debljinu_stjenke_cijevi takes one exact size as a Double and returns the
' debljina_stjenke value for the same material and basis as text, or "0" when no entry matches.
' Each size the first function can return, converted to a number and passed back with the same
' material and dn_id, has a non-zero entry in the second. Neither function keeps state between
' calls.
Partial Module Module1_h

    ''' <summary>
    ''' Rounds minimalni_profil up by testing the material's sizes in ascending order and returning
    ''' the first one that is not below it. An exact hit returns itself, and any value at or below
    ''' the first size, zero and negatives included, returns that first size. For example "PVC" with
    ''' "ID" and 180 passes 100, 125 and 150 and returns "200"; 160.0001 with "PE-HD KOR" and "OD"
    ''' returns "200", not "160".
    ''' </summary>
    Function odaberi_profil_prvi_put(ByVal minimalni_profil As Double, ByVal materijal_cijevi As String, ByVal dn_id As String) As String

        ' Only four material strings are accepted under "OD"; any other returns "0" from the Else
        ' below. An accepted material whose value exceeds its top size returns nothing inside this
        ' block and leaves it, ending at the final Return "0".
        If dn_id = "OD" Then
            ' "PE-HD KOR" is accepted under both "OD" and "ID" but with different size lists, so
            ' the same material and minimum can give different results depending on dn_id.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                If materijal_cijevi = "PE-HD KOR" Then
                    ' PE-HD KOR under "OD" runs from 160 to 1200; 1300 matches no size, so control
                    ' drops out of this If and the tests that follow, and reaches the final "0".
                    If minimalni_profil <= 160 Then
                        Return "160"
                    ElseIf minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 315 Then
                        Return "315"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    ElseIf minimalni_profil <= 630 Then
                        Return "630"
                    ElseIf minimalni_profil <= 800 Then
                        Return "800"
                    ElseIf minimalni_profil <= 1000 Then
                        Return "1000"
                    ElseIf minimalni_profil <= 1200 Then
                        Return "1200"
                    End If

                End If

                ' PP stops at 500. Tracing 550: no PP size matches, the PE test below fails, the
                ' dn_id = "ID" test fails, and the function returns "0" from its last line.
                If materijal_cijevi = "PP" Then
                    If minimalni_profil <= 160 Then
                        Return "160"
                    ElseIf minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 315 Then
                        Return "315"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    End If
                End If

                ' PE and PEHD share one list, the finest under "OD", from 40 to 630; 100 passes 90
                ' and returns "110", and 631 gives "0".
                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                    If minimalni_profil <= 40 Then
                        Return "40"
                    ElseIf minimalni_profil <= 50 Then
                        Return "50"
                    ElseIf minimalni_profil <= 63 Then
                        Return "63"
                    ElseIf minimalni_profil <= 75 Then
                        Return "75"
                    ElseIf minimalni_profil <= 90 Then
                        Return "90"
                    ElseIf minimalni_profil <= 110 Then
                        Return "110"
                    ElseIf minimalni_profil <= 125 Then
                        Return "125"
                    ElseIf minimalni_profil <= 140 Then
                        Return "140"
                    ElseIf minimalni_profil <= 160 Then
                        Return "160"
                    ElseIf minimalni_profil <= 180 Then
                        Return "180"
                    ElseIf minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 225 Then
                        Return "225"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 280 Then
                        Return "280"
                    ElseIf minimalni_profil <= 315 Then
                        Return "315"
                    ElseIf minimalni_profil <= 355 Then
                        Return "355"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    ElseIf minimalni_profil <= 560 Then
                        Return "560"
                    ElseIf minimalni_profil <= 630 Then
                        Return "630"
                    End If
                End If

            Else
                ' Reached only for an "OD" material outside the four accepted strings. The caller
                ' gets the same "0" as for an oversize value, so the result does not show which
                ' case occurred.
                Return "0"
            End If

        End If

        ' A separate If rather than ElseIf. dn_id cannot equal both strings, so at most one block
        ' runs, and any other dn_id skips both and returns "0".
        If dn_id = "ID" Then
            ' Six material strings are accepted under "ID". "PP", "PE" and "PEHD" are not among
            ' them, so for example "PP" with "ID" returns "0" even though "PP" has an "OD" list.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "GRP" Then


                ' GRP has the longest list, 150 to 3600, with uneven steps above 800 such as 860,
                ' 960, 1280, 1535 and 2555; 1250 passes 1200 and returns "1280", and 3601 gives
                ' "0".
                If materijal_cijevi = "GRP" Then
                    If minimalni_profil <= 150 Then
                        Return "150"
                    ElseIf minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 350 Then
                        Return "350"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 450 Then
                        Return "450"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    ElseIf minimalni_profil <= 550 Then
                        Return "550"
                    ElseIf minimalni_profil <= 600 Then
                        Return "600"
                    ElseIf minimalni_profil <= 650 Then
                        Return "650"
                    ElseIf minimalni_profil <= 700 Then
                        Return "700"
                    ElseIf minimalni_profil <= 750 Then
                        Return "750"
                    ElseIf minimalni_profil <= 800 Then
                        Return "800"
                    ElseIf minimalni_profil <= 860 Then
                        Return "860"
                    ElseIf minimalni_profil <= 900 Then
                        Return "900"
                    ElseIf minimalni_profil <= 960 Then
                        Return "960"
                    ElseIf minimalni_profil <= 1000 Then
                        Return "1000"
                    ElseIf minimalni_profil <= 1100 Then
                        Return "1100"
                    ElseIf minimalni_profil <= 1200 Then
                        Return "1200"
                    ElseIf minimalni_profil <= 1280 Then
                        Return "1280"
                    ElseIf minimalni_profil <= 1350 Then
                        Return "1350"
                    ElseIf minimalni_profil <= 1400 Then
                        Return "1400"
                    ElseIf minimalni_profil <= 1500 Then
                        Return "1500"
                    ElseIf minimalni_profil <= 1535 Then
                        Return "1535"
                    ElseIf minimalni_profil <= 1600 Then
                        Return "1600"
                    ElseIf minimalni_profil <= 1720 Then
                        Return "1720"
                    ElseIf minimalni_profil <= 1800 Then
                        Return "1800"
                    ElseIf minimalni_profil <= 1940 Then
                        Return "1940"
                    ElseIf minimalni_profil <= 2000 Then
                        Return "2000"
                    ElseIf minimalni_profil <= 2160 Then
                        Return "2160"
                    ElseIf minimalni_profil <= 2200 Then
                        Return "2200"
                    ElseIf minimalni_profil <= 2400 Then
                        Return "2400"
                    ElseIf minimalni_profil <= 2555 Then
                        Return "2555"
                    ElseIf minimalni_profil <= 3000 Then
                        Return "3000"
                    ElseIf minimalni_profil <= 3270 Then
                        Return "3270"
                    ElseIf minimalni_profil <= 3600 Then
                        Return "3600"
                    End If
                End If

                ' PE-HD KOR under "ID" has only 250, 300 and 400, so anything above 400 gives "0",
                ' while its "OD" list reaches 1200.
                If materijal_cijevi = "PE-HD KOR" Then
                    If minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    End If
                End If

                ' PP KOR and PE KOR share one list from 200 to 1000 with no 700 or 900 size, so
                ' 650 passes 600 and returns "800".
                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    If minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    ElseIf minimalni_profil <= 600 Then
                        Return "600"
                    ElseIf minimalni_profil <= 800 Then
                        Return "800"
                    ElseIf minimalni_profil <= 1000 Then
                        Return "1000"
                    End If
                End If

                ' PVC runs from 100 to 500; 130 passes 125 and returns "150".
                If materijal_cijevi = "PVC" Then
                    If minimalni_profil <= 100 Then
                        Return "100"
                    ElseIf minimalni_profil <= 125 Then
                        Return "125"
                    ElseIf minimalni_profil <= 150 Then
                        Return "150"
                    ElseIf minimalni_profil <= 200 Then
                        Return "200"
                    ElseIf minimalni_profil <= 250 Then
                        Return "250"
                    ElseIf minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    End If
                End If

                ' BC starts at 300, so a smaller value such as 150 still returns "300"; above 1400
                ' the result is "0".
                If materijal_cijevi = "BC" Then
                    If minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    ElseIf minimalni_profil <= 500 Then
                        Return "500"
                    ElseIf minimalni_profil <= 600 Then
                        Return "600"
                    ElseIf minimalni_profil <= 800 Then
                        Return "800"
                    ElseIf minimalni_profil <= 1000 Then
                        Return "1000"
                    ElseIf minimalni_profil <= 1200 Then
                        Return "1200"
                    ElseIf minimalni_profil <= 1400 Then
                        Return "1400"
                    End If
                End If


            Else
                ' Reached only for an "ID" material outside the six accepted strings.
                Return "0"
            End If
        End If

        ' Shared fallback for a dn_id that is neither "OD" nor "ID", an accepted material whose
        ' value exceeds its top size, and a NaN minimalni_profil, for which every <= test is
        ' false.
        Return "0"



    End Function

    ''' <summary>
    ''' Looks up the value for one exact size; a size between listed ones, such as 170, matches
    ''' nothing and returns "0". trenutni_profil is a Double compared with string literals, so each
    ''' literal is converted to a number for the test and 160.0 matches "160". The sizes listed here
    ''' for each material and dn_id are exactly those odaberi_profil_prvi_put can return for the
    ''' same pair.
    ''' </summary>
    Function vrati_debljinu_stjenke_cijevi(ByVal trenutni_profil As Double, ByVal materijal_cijevi As String, ByVal dn_id As String) As String

        ' Starting at 0 means an unknown dn_id, an unmatched size or an "ID" material outside the
        ' accepted six all end as "0" without a separate return.
        Dim debljina_stjenke As Double = 0

        ' The "OD" block treats other materials differently from the selector: instead of "0", its
        ' Else gives them the PE-HD KOR values.
        If dn_id = "OD" Then
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PEHD" Or materijal_cijevi = "PE" Then

                ' For example 400 gives 28.5 and 1200 gives 85; sizes such as 355 or 560, listed
                ' only for PE, give 0 here.
                If materijal_cijevi = "PE-HD KOR" Then 'exterior
                    If trenutni_profil = "160" Then
                        debljina_stjenke = 11
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke = 14.5
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 18
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke = 22
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 28.5
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 34.5
                    ElseIf trenutni_profil = "630" Then
                        debljina_stjenke = 44
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke = 56
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke = 74.5
                    ElseIf trenutni_profil = "1200" Then
                        debljina_stjenke = 85
                    End If
                End If

                ' PP has entries only from 160 to 500, the same sizes as its selector list.
                If materijal_cijevi = "PP" Then 'exterior
                    If trenutni_profil = "160" Then
                        debljina_stjenke = 6.3
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke = 7.9
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 9.5
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke = 12
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 15.2
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 19
                    End If

                End If

                ' PE and PEHD share twenty entries from 40 to 630; 110 gives 4.2 and 630 gives
                ' 24.1.
                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then 'exterior
                    If trenutni_profil = "40" Then
                        debljina_stjenke = 1.8
                    ElseIf trenutni_profil = "50" Then
                        debljina_stjenke = 2
                    ElseIf trenutni_profil = "63" Then
                        debljina_stjenke = 2.5
                    ElseIf trenutni_profil = "75" Then
                        debljina_stjenke = 2.9
                    ElseIf trenutni_profil = "90" Then
                        debljina_stjenke = 3.5
                    ElseIf trenutni_profil = "110" Then
                        debljina_stjenke = 4.2
                    ElseIf trenutni_profil = "125" Then
                        debljina_stjenke = 4.8
                    ElseIf trenutni_profil = "140" Then
                        debljina_stjenke = 5.4
                    ElseIf trenutni_profil = "160" Then
                        debljina_stjenke = 6.2
                    ElseIf trenutni_profil = "180" Then
                        debljina_stjenke = 6.9
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke = 7.7
                    ElseIf trenutni_profil = "225" Then
                        debljina_stjenke = 8.6
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 9.6
                    ElseIf trenutni_profil = "280" Then
                        debljina_stjenke = 10.7
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke = 12.1
                    ElseIf trenutni_profil = "355" Then
                        debljina_stjenke = 13.6
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 15.3
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 19.1
                    ElseIf trenutni_profil = "560" Then
                        debljina_stjenke = 21.4
                    ElseIf trenutni_profil = "630" Then
                        debljina_stjenke = 24.1
                    End If
                End If
            Else
                ' Any "OD" material outside the four accepted strings, such as "PVC" or "GRP",
                ' gets this copy of the PE-HD KOR list, so a non-zero result here does not mean
                ' the selector accepted that material.
                If trenutni_profil = "160" Then
                    debljina_stjenke = 11
                ElseIf trenutni_profil = "200" Then
                    debljina_stjenke = 14.5
                ElseIf trenutni_profil = "250" Then
                    debljina_stjenke = 18
                ElseIf trenutni_profil = "315" Then
                    debljina_stjenke = 22
                ElseIf trenutni_profil = "400" Then
                    debljina_stjenke = 28.5
                ElseIf trenutni_profil = "500" Then
                    debljina_stjenke = 34.5
                ElseIf trenutni_profil = "630" Then
                    debljina_stjenke = 44
                ElseIf trenutni_profil = "800" Then
                    debljina_stjenke = 56
                ElseIf trenutni_profil = "1000" Then
                    debljina_stjenke = 74.5
                ElseIf trenutni_profil = "1200" Then
                    debljina_stjenke = 85
                End If
            End If
        End If

        ' A separate If rather than ElseIf; dn_id cannot equal both strings, so at most one block
        ' sets debljina_stjenke.
        If dn_id = "ID" Then
            ' Each of these six materials has its own list below; the Else covers every other
            ' material string under "ID".
            If materijal_cijevi = "PE KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "GRP" Then

                ' GRP values rise with size but are not strictly increasing: 400 and 450 both give
                ' 13, and 600 and 650 both give 17.
                If materijal_cijevi = "GRP" Then
                    If trenutni_profil = "150" Then
                        debljina_stjenke = 6
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke = 7
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 9
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke = 10
                    ElseIf trenutni_profil = "350" Then
                        debljina_stjenke = 12
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 13
                    ElseIf trenutni_profil = "450" Then
                        debljina_stjenke = 13
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 14
                    ElseIf trenutni_profil = "550" Then
                        debljina_stjenke = 15
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke = 17
                    ElseIf trenutni_profil = "650" Then
                        debljina_stjenke = 17
                    ElseIf trenutni_profil = "700" Then
                        debljina_stjenke = 19
                    ElseIf trenutni_profil = "750" Then
                        debljina_stjenke = 20
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke = 21
                    ElseIf trenutni_profil = "860" Then
                        debljina_stjenke = 22
                    ElseIf trenutni_profil = "900" Then
                        debljina_stjenke = 24
                    ElseIf trenutni_profil = "960" Then
                        debljina_stjenke = 25
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke = 26
                    ElseIf trenutni_profil = "1100" Then
                        debljina_stjenke = 28
                    ElseIf trenutni_profil = "1200" Then
                        debljina_stjenke = 31
                    ElseIf trenutni_profil = "1280" Then
                        debljina_stjenke = 33
                    ElseIf trenutni_profil = "1350" Then
                        debljina_stjenke = 34
                    ElseIf trenutni_profil = "1400" Then
                        debljina_stjenke = 36
                    ElseIf trenutni_profil = "1500" Then
                        debljina_stjenke = 38
                    ElseIf trenutni_profil = "1535" Then
                        debljina_stjenke = 39
                    ElseIf trenutni_profil = "1600" Then
                        debljina_stjenke = 41
                    ElseIf trenutni_profil = "1720" Then
                        debljina_stjenke = 44
                    ElseIf trenutni_profil = "1800" Then
                        debljina_stjenke = 46
                    ElseIf trenutni_profil = "1940" Then
                        debljina_stjenke = 49
                    ElseIf trenutni_profil = "2000" Then
                        debljina_stjenke = 51
                    ElseIf trenutni_profil = "2160" Then
                        debljina_stjenke = 54
                    ElseIf trenutni_profil = "2200" Then
                        debljina_stjenke = 56
                    ElseIf trenutni_profil = "2400" Then
                        debljina_stjenke = 60
                    ElseIf trenutni_profil = "2555" Then
                        debljina_stjenke = 64
                    ElseIf trenutni_profil = "3000" Then
                        debljina_stjenke = 74
                    ElseIf trenutni_profil = "3270" Then
                        debljina_stjenke = 85
                    ElseIf trenutni_profil = "3600" Then
                        debljina_stjenke = 89
                    End If
                End If

                ' The same size string gives different numbers here than under "OD": 250 gives 19
                ' here and 18 there.
                If materijal_cijevi = "PE-HD KOR" Then
                    If trenutni_profil = "250" Then
                        debljina_stjenke = 19
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke = 24.5
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 32.5
                    End If
                End If

                ' PP KOR and PE KOR share these entries, several with two decimals, for example
                ' 200 gives 12.85 and 1000 gives 67.15.
                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    If trenutni_profil = "200" Then
                        debljina_stjenke = 12.85
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 16.45
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke = 19.7
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 26.3
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 32.85
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke = 39.45
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke = 53.15
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke = 67.15
                    End If
                End If

                ' Continuing the selector example, "PVC" with "ID" and 180 gives size "200", and
                ' 200 here gives 5.9.
                If materijal_cijevi = "PVC" Then
                    If trenutni_profil = "100" Then
                        debljina_stjenke = 3.2
                    ElseIf trenutni_profil = "125" Then
                        debljina_stjenke = 3.7
                    ElseIf trenutni_profil = "150" Then
                        debljina_stjenke = 4.7
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke = 5.9
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke = 7.3
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke = 9.2
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 11.7
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 12.3
                    End If

                End If

                ' BC values are far larger than those of the other materials at the same size,
                ' from 65 at 300 up to 220 at 1400.
                If materijal_cijevi = "BC" Then
                    If trenutni_profil = "300" Then
                        debljina_stjenke = 65
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke = 75
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke = 85
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke = 100
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke = 130
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke = 160
                    ElseIf trenutni_profil = "1200" Then
                        debljina_stjenke = 190
                    ElseIf trenutni_profil = "1400" Then
                        debljina_stjenke = 220
                    End If
                End If

            Else 'ID PROMJERI
                ' These eight entries carry the PE-HD KOR "OD" values over to "ID" sizes: 315
                ' becomes 300 and 630 becomes 600, while the other sizes keep the same number. So
                ' 300 gives 22, as "OD" 315 does, and 600 gives 44.
                If trenutni_profil = "200" Then
                    debljina_stjenke = 14.5
                ElseIf trenutni_profil = "250" Then
                    debljina_stjenke = 18
                ElseIf trenutni_profil = "300" Then
                    debljina_stjenke = 22
                ElseIf trenutni_profil = "400" Then
                    debljina_stjenke = 28.5
                ElseIf trenutni_profil = "500" Then
                    debljina_stjenke = 34.5
                ElseIf trenutni_profil = "600" Then
                    debljina_stjenke = 44
                ElseIf trenutni_profil = "800" Then
                    debljina_stjenke = 56
                ElseIf trenutni_profil = "1000" Then
                    debljina_stjenke = 74.5
                End If
            End If

        End If

        ' Double.ToString without a format uses the current culture, so 14.5 may come back with a
        ' comma as the decimal separator, and a caller that parses the text must use the same
        ' culture. A missing entry prints as "0", the same text the selector uses for no match.
        Return debljina_stjenke.ToString

    End Function

End Module
