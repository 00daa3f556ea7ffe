Partial Module Module1_h

    ''' <summary>
    ''' Returns the smallest catalogue size, as a string, that is at least minimalni_profil for the
    ''' given material and diameter basis. A requirement equal to a size keeps that size: for "PP"
    ''' on "OD", 160 gives "160" and 160.01 gives "200". Zero or negative requirements get the
    ''' smallest size.
    ''' </summary>
    Function odaberi_profil_prvi_put(ByVal minimalni_profil As Double, ByVal materijal_cijevi As String, ByVal dn_id As String) As String
        ' "0" is the no-match result and is never a catalogue size. It is returned for a dn_id
        ' other than "OD" or "ID", a material not listed under that dn_id, a requirement above the
        ' largest size, or NaN, because every <= test on NaN is false.
        If dn_id = "OD" Then
            ' Each dn_id has its own material set. "PP", "PE" and "PEHD" exist only under "OD".
            ' "PP KOR", "PE KOR", "PVC", "BC" and "GRP" exist only under "ID". "PE-HD KOR" has a
            ' separate table under each.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                ' Only one of the material blocks below can match, because the outer test admits
                ' just these four names and each block tests a different one. For "PE-HD KOR" with
                ' 450, the tests against 160, 200, 250, 315 and 400 fail and the test against 500
                ' succeeds, so "500" is returned.
                If materijal_cijevi = "PE-HD KOR" Then
                    ' When no size in a material's table is large enough, control falls through
                    ' the remaining material blocks, none of which can match, and ends at the
                    ' final Return "0". For example, "PE-HD KOR" on "OD" with 1300 gives "0".
                    If minimalni_profil <= 160 Then
                        ' Any requirement up to 160 lands here, for example 120.7. The ElseIf
                        ' chain depends on its ascending order, because each later test is reached
                        ' only after every smaller bound has failed.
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
                        ' 1200 is the top of this table, and exactly 1200 still returns here. Its
                        ' wall thickness in vrati_debljinu_stjenke_cijevi is 85.0, which comes
                        ' back as "85".
                        Return "1200"
                    End If
                End If

                ' For "PP", a requirement of 230 fails the tests against 160 and 200 and stops at
                ' 250, so "250" is returned; its wall thickness is 9.5.
                If materijal_cijevi = "PP" Then
                    ' The "PP" outer-diameter table stops at 500, so 501 and above give "0".
                    If minimalni_profil <= 160 Then
                        ' A "PP" requirement of 110 returns "160", whereas "PE" with 110 returns
                        ' "110", so the material decides which size is the smallest available.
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
                        ' 500 is the largest "PP" size. A requirement of exactly 500 still returns
                        ' it because the test is <= rather than <.
                        Return "500"
                    End If
                End If

                ' This table starts at 40, lower than any other outer-diameter table, so a
                ' requirement of 30 returns "40" here, while "PP" with 30 returns "160".
                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                    ' "PE" and "PEHD" share one table. For example, 170 gives "180" and 630.5
                    ' gives "0".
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
                        ' Between 400 and 560 the only size is 500, so 420 returns "500" and 510
                        ' goes on to return "560".
                        Return "500"
                    ElseIf minimalni_profil <= 560 Then
                        Return "560"
                    ElseIf minimalni_profil <= 630 Then
                        ' 630 is the largest "PE"/"PEHD" size, and its wall thickness in the
                        ' thickness function is 24.1.
                        Return "630"
                    End If
                End If

            Else
                ' An "OD" material outside the four listed, such as "GRP", returns here at once.
                ' The caller gets the same "0" it receives when a listed material has no size
                ' large enough, so the result cannot tell the two cases apart.
                Return "0"
            End If

        ElseIf dn_id = "ID" Then
            ' The "ID" branch recognises six materials; any other material returns "0" at once.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "GRP" Then
                ' Within the "ID" branch, each block again tests a distinct material, or a pair
                ' that shares one table. At most one block can return, so the order of the blocks
                ' does not change the result.
                If materijal_cijevi = "GRP" Then
                    ' The GRP sizes are unevenly spaced, so the test order does the rounding up:
                    ' 1250 gives "1280" and 1510 gives "1535".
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
                        ' Up to 800, the GRP sizes rise in even steps of 50, so a requirement of
                        ' 480 returns "500".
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
                        ' Above 800 the GRP steps become irregular: 860 follows 800, then 900 and
                        ' 960, so 830 returns "860".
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
                        ' The step from 2555 to 3000 is the widest in the GRP table, so a
                        ' requirement of 2600 returns "3000".
                        Return "3000"
                    ElseIf minimalni_profil <= 3270 Then
                        Return "3270"
                    ElseIf minimalni_profil <= 3600 Then
                        ' 3600 is the largest GRP size. A requirement of 3600.01 passes none of
                        ' these tests, runs through the remaining blocks without a match, and ends
                        ' at the final Return "0", not at the Else return of this branch.
                        Return "3600"
                    End If
                End If

                If materijal_cijevi = "PE-HD KOR" Then
                    ' "PE-HD KOR" has only three inside-diameter sizes, so anything above 400
                    ' gives "0", even though its outer-diameter table reaches 1200.
                    If minimalni_profil <= 250 Then
                        ' A "PE-HD KOR" requirement of 100 on "ID" returns "250", the smallest of
                        ' its three inside-diameter sizes.
                        Return "250"
                    ElseIf minimalni_profil <= 300 Then
                        Return "300"
                    ElseIf minimalni_profil <= 400 Then
                        Return "400"
                    End If
                End If

                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    ' "PP KOR" and "PE KOR" share this size table and also the thickness table
                    ' further down.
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
                        ' Above 600 the steps widen to 200, so requirements of 650 and 700 both
                        ' return "800".
                        Return "800"
                    ElseIf minimalni_profil <= 1000 Then
                        ' 1000 is the largest size here. A requirement of 1000.5 passes through
                        ' the PVC and BC blocks, neither of which matches this material, to the
                        ' final Return "0".
                        Return "1000"

                    End If
                End If


                ' PVC has the lowest inside-diameter sizes, starting at 100. A requirement of 130
                ' fails the tests against 100 and 125 and returns "150".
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
                        ' PVC has no size above 500, so 600 gives "0" for PVC even though "BC" and
                        ' "GRP" both offer 600.
                        Return "500"
                    End If
                End If


                ' BC starts at 300, so a requirement of 100 returns "300". From 600 upward it
                ' steps by 200, so 1300 returns "1400", the largest BC size.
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
                ' A material such as "PP" gets "0" here on "ID". Yet vrati_debljinu_stjenke_cijevi
                ' still returns a fallback thickness for "PP" on "ID" with size 400, namely 28.5,
                ' so the two functions disagree for such input.
                Return "0"
            End If
        End If

        'sigurnosni izlaz. Ovo se nikada ne bi smjelo dogoditi!
        Return "0"
    End Function

    ''' <summary>
    ''' Returns the catalogue wall thickness, as a string, for a size picked by
    ''' odaberi_profil_prvi_put. Each material's size list here matches the list there. A size added
    ''' to one function but not the other comes back here with thickness "0".
    ''' </summary>
    Function vrati_debljinu_stjenke_cijevi(ByVal trenutni_profil As Double, ByVal materijal_cijevi As String, ByVal dn_id As String) As String
        ' This stays 0 when nothing matches, so the result is "0" for an unknown dn_id, a size
        ' missing from the table, or a size that is not one of the exact catalogue values.
        Dim debljina_stjenke_cijevi As Double = 0

        ' Only "OD" and "ID" are recognised. Any other dn_id skips both branches and gives "0",
        ' the same as the size picker returns for it.
        If dn_id = "OD" Then
            ' This test chooses between the per-material tables below and the Else fallback table.
            ' The four names must stay the same as in the picker's "OD" test for the two functions
            ' to agree on which materials have their own table.
            If materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "PP" Or materijal_cijevi = "PEHD" Or materijal_cijevi = "PE" Then
                ' Each table below only assigns the thickness and does not return, so control
                ' carries on through the remaining material blocks. Because each block tests a
                ' different material, none of them overwrites a value already found.
                If materijal_cijevi = "PE-HD KOR" Then
                    ' trenutni_profil is a Double compared with a string literal. VB converts the
                    ' string to Double, so the test is exact numeric equality: 160.0 matches and
                    ' 160.5 does not. This form compiles only with Option Strict Off.
                    If trenutni_profil = "160" Then
                        ' A whole-number thickness loses its decimal in the result: 11.0 is
                        ' returned as "11", while 14.5 keeps its fraction.
                        debljina_stjenke_cijevi = 11.0
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 14.5
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 18.0
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke_cijevi = 22.0
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 28.5
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 34.5
                    ElseIf trenutni_profil = "630" Then
                        debljina_stjenke_cijevi = 44.0
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke_cijevi = 56.0
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke_cijevi = 74.5
                    ElseIf trenutni_profil = "1200" Then
                        ' 1200 is the largest size with a thickness here. The picker's no-match
                        ' value 0 matches no row, so it yields "0".
                        debljina_stjenke_cijevi = 85.0
                    End If
                End If

                ' For "PP", 200 gives 7.9. Sizes outside 160 to 500 leave the thickness at 0.
                If materijal_cijevi = "PP" Then
                    ' For the same outer diameter, the "PP" values are much smaller than the
                    ' "PE-HD KOR" ones: 160 gives 6.3 here against 11.0 above, so only the
                    ' material name decides which value is used.
                    If trenutni_profil = "160" Then
                        debljina_stjenke_cijevi = 6.3
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 7.9
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 9.5
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke_cijevi = 12.0
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 15.2
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 19.0
                    End If
                End If

                If materijal_cijevi = "PE" Or materijal_cijevi = "PEHD" Then
                    If trenutni_profil = "40" Then
                        ' 40 is the smallest "PE"/"PEHD" size and gives 1.8. A size of 63 stops at
                        ' the third test and gives 2.5.
                        debljina_stjenke_cijevi = 1.8
                    ElseIf trenutni_profil = "50" Then
                        debljina_stjenke_cijevi = 2.0
                    ElseIf trenutni_profil = "63" Then
                        debljina_stjenke_cijevi = 2.5
                    ElseIf trenutni_profil = "75" Then
                        debljina_stjenke_cijevi = 2.9
                    ElseIf trenutni_profil = "90" Then
                        debljina_stjenke_cijevi = 3.5
                    ElseIf trenutni_profil = "110" Then
                        debljina_stjenke_cijevi = 4.2
                    ElseIf trenutni_profil = "125" Then
                        debljina_stjenke_cijevi = 4.8
                    ElseIf trenutni_profil = "140" Then
                        debljina_stjenke_cijevi = 5.4
                    ElseIf trenutni_profil = "160" Then
                        debljina_stjenke_cijevi = 6.2
                    ElseIf trenutni_profil = "180" Then
                        debljina_stjenke_cijevi = 6.9
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 7.7
                    ElseIf trenutni_profil = "225" Then
                        debljina_stjenke_cijevi = 8.6
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 9.6
                    ElseIf trenutni_profil = "280" Then
                        debljina_stjenke_cijevi = 10.7
                    ElseIf trenutni_profil = "315" Then
                        debljina_stjenke_cijevi = 12.1
                    ElseIf trenutni_profil = "355" Then
                        debljina_stjenke_cijevi = 13.6
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 15.3
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 19.1
                    ElseIf trenutni_profil = "560" Then
                        ' 560 appears in no other outer-diameter table, including the fallback,
                        ' and gives 21.4.
                        debljina_stjenke_cijevi = 21.4
                    ElseIf trenutni_profil = "630" Then
                        debljina_stjenke_cijevi = 24.1
                    End If
                End If

            Else
                ' Here an unlisted material under "OD" still gets a thickness. The "PE-HD KOR"
                ' outer-diameter values are used, whereas the size picker returns "0" for the same
                ' material.
                If trenutni_profil = "160" Then
                    ' For example, "GRP" on "OD" with size 250 gives 18.0 here, even though the
                    ' picker returns "0" for "GRP" on "OD".
                    debljina_stjenke_cijevi = 11.0
                ElseIf trenutni_profil = "200" Then
                    debljina_stjenke_cijevi = 14.5
                ElseIf trenutni_profil = "250" Then
                    debljina_stjenke_cijevi = 18.0
                ElseIf trenutni_profil = "315" Then
                    debljina_stjenke_cijevi = 22.0
                ElseIf trenutni_profil = "400" Then
                    debljina_stjenke_cijevi = 28.5
                ElseIf trenutni_profil = "500" Then
                    debljina_stjenke_cijevi = 34.5
                ElseIf trenutni_profil = "630" Then
                    debljina_stjenke_cijevi = 44.0
                ElseIf trenutni_profil = "800" Then
                    debljina_stjenke_cijevi = 56.0
                ElseIf trenutni_profil = "1000" Then
                    debljina_stjenke_cijevi = 74.5
                ElseIf trenutni_profil = "1200" Then
                    debljina_stjenke_cijevi = 85.0
                End If
            End If

        ElseIf dn_id = "ID" Then
            ' These are the same six materials the size picker accepts under "ID".
            If materijal_cijevi = "PE KOR" Or materijal_cijevi = "PP KOR" Or materijal_cijevi = "PVC" Or materijal_cijevi = "BC" Or materijal_cijevi = "PE-HD KOR" Or materijal_cijevi = "GRP" Then
                ' Some GRP thicknesses repeat: 400 and 450 both give 13.0, and 600 and 650 both
                ' give 17.0, so a thickness does not identify a size.
                If materijal_cijevi = "GRP" Then
                    If trenutni_profil = "150" Then
                        debljina_stjenke_cijevi = 6.0
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 7.0
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 9.0
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke_cijevi = 10.0
                    ElseIf trenutni_profil = "350" Then
                        debljina_stjenke_cijevi = 12.0
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 13.0
                    ElseIf trenutni_profil = "450" Then
                        debljina_stjenke_cijevi = 13.0
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 14.0
                    ElseIf trenutni_profil = "550" Then
                        debljina_stjenke_cijevi = 15.0
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke_cijevi = 17.0
                    ElseIf trenutni_profil = "650" Then
                        debljina_stjenke_cijevi = 17.0
                    ElseIf trenutni_profil = "700" Then
                        debljina_stjenke_cijevi = 19.0
                    ElseIf trenutni_profil = "750" Then
                        debljina_stjenke_cijevi = 20.0
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke_cijevi = 21.0
                    ElseIf trenutni_profil = "860" Then
                        debljina_stjenke_cijevi = 22.0
                    ElseIf trenutni_profil = "900" Then
                        debljina_stjenke_cijevi = 24.0
                    ElseIf trenutni_profil = "960" Then
                        debljina_stjenke_cijevi = 25.0
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke_cijevi = 26.0
                    ElseIf trenutni_profil = "1100" Then
                        debljina_stjenke_cijevi = 28.0
                    ElseIf trenutni_profil = "1200" Then
                        debljina_stjenke_cijevi = 31.0
                    ElseIf trenutni_profil = "1280" Then
                        debljina_stjenke_cijevi = 33.0
                    ElseIf trenutni_profil = "1350" Then
                        debljina_stjenke_cijevi = 34.0
                    ElseIf trenutni_profil = "1400" Then
                        debljina_stjenke_cijevi = 36.0
                    ElseIf trenutni_profil = "1500" Then
                        debljina_stjenke_cijevi = 38.0
                    ElseIf trenutni_profil = "1535" Then
                        debljina_stjenke_cijevi = 39.0
                    ElseIf trenutni_profil = "1600" Then
                        debljina_stjenke_cijevi = 41.0
                    ElseIf trenutni_profil = "1720" Then
                        debljina_stjenke_cijevi = 44.0
                    ElseIf trenutni_profil = "1800" Then
                        debljina_stjenke_cijevi = 46.0
                    ElseIf trenutni_profil = "1940" Then
                        debljina_stjenke_cijevi = 49.0
                    ElseIf trenutni_profil = "2000" Then
                        debljina_stjenke_cijevi = 51.0
                    ElseIf trenutni_profil = "2160" Then
                        debljina_stjenke_cijevi = 54.0
                    ElseIf trenutni_profil = "2200" Then
                        debljina_stjenke_cijevi = 56.0
                    ElseIf trenutni_profil = "2400" Then
                        debljina_stjenke_cijevi = 60.0
                    ElseIf trenutni_profil = "2555" Then
                        debljina_stjenke_cijevi = 64.0
                    ElseIf trenutni_profil = "3000" Then
                        debljina_stjenke_cijevi = 74.0
                    ElseIf trenutni_profil = "3270" Then
                        debljina_stjenke_cijevi = 85.0
                    ElseIf trenutni_profil = "3600" Then
                        ' 3600, the largest GRP size, gives 89.0. Any size above it, or between
                        ' two listed sizes such as 1250, leaves the thickness at 0.
                        debljina_stjenke_cijevi = 89.0
                    End If
                End If

                ' These three thicknesses belong to the inside-diameter sizes of "PE-HD KOR" and
                ' differ from its outer-diameter rows above.
                If materijal_cijevi = "PE-HD KOR" Then
                    ' For "PE-HD KOR" on "ID" with 300, the result is 24.5. The same material on
                    ' "OD" has no 300 row, and its nearest row, 315, gives 22.0.
                    If trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 19.0
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke_cijevi = 24.5
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 32.5
                    End If
                End If

                ' These thicknesses carry two decimals. For example, 200 gives 12.85, which is
                ' returned with both decimals, and 1000 gives 67.15.
                If materijal_cijevi = "PP KOR" Or materijal_cijevi = "PE KOR" Then
                    If trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 12.85
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 16.45
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke_cijevi = 19.7
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 26.3
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 32.85
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke_cijevi = 39.45
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke_cijevi = 53.15
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke_cijevi = 67.15
                    End If
                End If

                ' PVC with 250 gives 7.3, less than any other "ID" table gives for 250.
                If materijal_cijevi = "PVC" Then
                    If trenutni_profil = "100" Then
                        debljina_stjenke_cijevi = 3.2
                    ElseIf trenutni_profil = "125" Then
                        debljina_stjenke_cijevi = 3.7
                    ElseIf trenutni_profil = "150" Then
                        debljina_stjenke_cijevi = 4.7
                    ElseIf trenutni_profil = "200" Then
                        debljina_stjenke_cijevi = 5.9
                    ElseIf trenutni_profil = "250" Then
                        debljina_stjenke_cijevi = 7.3
                    ElseIf trenutni_profil = "300" Then
                        debljina_stjenke_cijevi = 9.2
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 11.7
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 12.3
                    End If
                End If

                ' From 600 upward the BC thickness grows by 30 for each 200 of size: 600 gives
                ' 100.0, 800 gives 130.0, and so on up to 1400 with 220.0. These are listed
                ' values, not a computed formula.
                If materijal_cijevi = "BC" Then
                    If trenutni_profil = "300" Then
                        debljina_stjenke_cijevi = 65.0
                    ElseIf trenutni_profil = "400" Then
                        debljina_stjenke_cijevi = 75.0
                    ElseIf trenutni_profil = "500" Then
                        debljina_stjenke_cijevi = 85.0
                    ElseIf trenutni_profil = "600" Then
                        debljina_stjenke_cijevi = 100.0
                    ElseIf trenutni_profil = "800" Then
                        debljina_stjenke_cijevi = 130.0
                    ElseIf trenutni_profil = "1000" Then
                        debljina_stjenke_cijevi = 160.0
                    ElseIf trenutni_profil = "1200" Then
                        debljina_stjenke_cijevi = 190.0
                    ElseIf trenutni_profil = "1400" Then
                        debljina_stjenke_cijevi = 220.0
                    End If
                End If

            Else
                ' An unlisted material under "ID" falls back to this table. It repeats the "PE-HD
                ' KOR" outer-diameter thicknesses, with 300 and 600 taking the values listed there
                ' for 315 and 630.
                If trenutni_profil = "200" Then
                    ' The fallback starts at 200 and ends at 1000, so an unlisted material on "ID"
                    ' gets "0" for sizes 100 and 150 and for anything above 1000.
                    debljina_stjenke_cijevi = 14.5
                ElseIf trenutni_profil = "250" Then
                    debljina_stjenke_cijevi = 18.0
                ElseIf trenutni_profil = "300" Then
                    debljina_stjenke_cijevi = 22.0
                ElseIf trenutni_profil = "400" Then
                    debljina_stjenke_cijevi = 28.5
                ElseIf trenutni_profil = "500" Then
                    debljina_stjenke_cijevi = 34.5
                ElseIf trenutni_profil = "600" Then
                    debljina_stjenke_cijevi = 44.0
                ElseIf trenutni_profil = "800" Then
                    debljina_stjenke_cijevi = 56.0
                ElseIf trenutni_profil = "1000" Then
                    debljina_stjenke_cijevi = 74.5
                End If
            End If
        End If
        ' Double.ToString uses the current culture, so 14.5 becomes "14,5" where the decimal
        ' separator is a comma. Whatever parses this result must use the same culture.
        vrati_debljinu_stjenke_cijevi = debljina_stjenke_cijevi.ToString
    End Function

End Module
