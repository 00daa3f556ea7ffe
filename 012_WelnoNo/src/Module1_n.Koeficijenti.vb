' Loads the calculation coefficients for one of three standards into shared, module-level lists.
' One function picks the standard from its argument or from the palette's radio buttons. It asks a
' late-bound COM object for a semicolon-separated string and copies the first fifteen fields into
' the matching list. When the object cannot be created or read, or the string has no semicolon,
' built-in values are written instead. Errors are resumed throughout, so a failed step is skipped
' rather than stopping the function.
Imports BrxMgd
Imports System.Math

Imports Teigha.Core
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports BrxDb = Teigha.DatabaseServices
Imports TeighaApp = Teigha.Runtime.HostApplicationServices
Imports System.Windows.Forms


Partial Module Module1_n

    ''' <summary>
    ''' Public lists created with the module, so the Add loops below always have a list to append
    ''' to. SAMING_K and SAMING_Q are filled together, and only indices 0 to 14 of any list are ever
    ''' assigned here.
    ''' </summary>
    Public SAMING_K As New List(Of Double)
    Public SAMING_Q As New List(Of Double)
    Public DIN_1986 As New List(Of Double)
    Public HRN As New List(Of Double)

    ''' <summary>
    ''' Fills the coefficient list for the standard chosen in mypalleteWD: SAMING_K with SAMING_Q,
    ''' DIN_1986, or HRN, each at indices 0 to 14. The lists must already exist, because under On
    ''' Error Resume Next a Nothing list makes every Add and assignment fail without notice. No
    ''' return type is declared, so the result is an Object. Given naziv (din, saming_K, saming_Q, or
    ''' HRN and NumericUpDown2's value, as Form_din names them), it fills that set's list in place of
    ''' the one the palette's radio buttons choose.
    ''' </summary>
    Public Function PROVJERI_koeficijente(Optional ByVal naziv As String = Nothing)
        'ucitaj pocetne vrijednosti koeficijenata proracuna u 1D
        'u slucaju da je koristeni program za rach 1D nesto pobacao
        On Error Resume Next

        ' One loop counter serves every block's Add loop.
        Dim i_br As Integer
        ' The If operator evaluates only the chosen branch, so StartsWith never runs on a Nothing
        ' naziv, and the palette's RadioButton2 decides instead. StartsWith is case-sensitive, so
        ' "saming_K" and "saming_Q" match but "Saming" does not.
        If If(naziv Is Nothing, mypalleteWD.RadioButton2.Checked, naziv.StartsWith("saming")) Then 'saming
            ' Fifteen zeros are appended before any indexed assignment so that indices 0 to 14
            ' exist. Assigning to a missing index would raise an error that On Error Resume Next
            ' silently drops, leaving the list empty.
            For i_br = 0 To 14
                SAMING_K.Add(0.0#)
                SAMING_Q.Add(0.0#)
            Next
            ' Clearing Err here makes the test below reflect only the COM creation and the two
            ' reads, not an error suppressed earlier.
            Err.Number = 0
            ' Created late-bound by ProgID. If it cannot be created, _aComApp stays Nothing, both
            ' reads fail as well, and each error is skipped, so Err still holds a nonzero number
            ' at the check.
            Dim _aComApp = CreateObject("ISSdllv17.klasa_racunanje1")
            Dim returnedVal As String = _aComApp.ocitaj_saming_K
            Dim returnedVal1 As String = _aComApp.ocitaj_saming_Q
            ' A failure in either read sends both lists to the defaults. Return 0 then ends the
            ' function at once, so the DIN and HRN blocks are not reached on this path. This exit
            ' gives 0, while every other exit gives True.
            If Err.Number <> 0 Then
                ' These defaults repeat the set in the no-semicolon branch below. A change to one
                ' set must be made in the other too, or the values would depend on how the read
                ' failed.
                SAMING_K(0) = 3.6
                SAMING_K(1) = 0.5
                SAMING_K(2) = 0.5
                SAMING_K(3) = 0.7
                SAMING_K(4) = 2.0
                SAMING_K(5) = 2.0
                SAMING_K(6) = 0.5
                SAMING_K(7) = 0.5
                SAMING_K(8) = 2.71
                SAMING_K(9) = 2.62
                SAMING_K(10) = 2.0
                SAMING_K(11) = 2.0
                SAMING_K(12) = 0.5
                SAMING_K(13) = 0.5
                SAMING_K(14) = 1.0
                SAMING_Q(0) = 1.2
                SAMING_Q(1) = 0.17
                SAMING_Q(2) = 0.17
                SAMING_Q(3) = 0.22
                SAMING_Q(4) = 0.67
                SAMING_Q(5) = 0.67
                SAMING_Q(6) = 0.17
                SAMING_Q(7) = 0.17
                SAMING_Q(8) = 0.89
                SAMING_Q(9) = 0.86
                SAMING_Q(10) = 0.67
                SAMING_Q(11) = 0.67
                SAMING_Q(12) = 0.17
                SAMING_Q(13) = 0.17
                SAMING_Q(14) = 1.0
                Err.Number = 0
                Return 0
            End If

            ' InStr gives 0 for an empty or Nothing string as well as for one without a semicolon,
            ' so all of these fall back to the defaults. Both strings are tested before they
            ' are split.
            If InStr(1, returnedVal, ";") = 0 OrElse InStr(1, returnedVal1, ";") = 0 Then
                'ako nema ocitalo podatak
                SAMING_K(0) = 3.6
                SAMING_K(1) = 0.5
                SAMING_K(2) = 0.5
                SAMING_K(3) = 0.7
                SAMING_K(4) = 2.0
                SAMING_K(5) = 2.0
                SAMING_K(6) = 0.5
                SAMING_K(7) = 0.5
                SAMING_K(8) = 2.71
                SAMING_K(9) = 2.62
                SAMING_K(10) = 2.0
                SAMING_K(11) = 2.0
                SAMING_K(12) = 0.5
                SAMING_K(13) = 0.5
                SAMING_K(14) = 1.0

                SAMING_Q(0) = 1.2
                SAMING_Q(1) = 0.17
                SAMING_Q(2) = 0.17
                SAMING_Q(3) = 0.22
                SAMING_Q(4) = 0.67
                SAMING_Q(5) = 0.67
                SAMING_Q(6) = 0.17
                SAMING_Q(7) = 0.17
                SAMING_Q(8) = 0.89
                SAMING_Q(9) = 0.86
                SAMING_Q(10) = 0.67
                SAMING_Q(11) = 0.67
                SAMING_Q(12) = 0.17
                SAMING_Q(13) = 0.17
                SAMING_Q(14) = 1.0
            Else
                'ako je ocitao
                Dim results() As String = returnedVal.Split(New Char() {";"c})
                Dim results1() As String = returnedVal1.Split(New Char() {";"c})
                ' Each field is converted to Double on assignment, following the current culture's
                ' number format. If a field does not convert, or the string has fewer than fifteen
                ' fields, the error is skipped and that index keeps the value it already held. For
                ' example, "3.6;0.5" fills only indices 0 and 1. Fields past the fifteenth are
                ' ignored.
                SAMING_K(0) = results(0)
                SAMING_K(1) = results(1)
                SAMING_K(2) = results(2)
                SAMING_K(3) = results(3)
                SAMING_K(4) = results(4)
                SAMING_K(5) = results(5)
                SAMING_K(6) = results(6)
                SAMING_K(7) = results(7)
                SAMING_K(8) = results(8)
                SAMING_K(9) = results(9)
                SAMING_K(10) = results(10)
                SAMING_K(11) = results(11)
                SAMING_K(12) = results(12)
                SAMING_K(13) = results(13)
                SAMING_K(14) = results(14)

                SAMING_Q(0) = results1(0)
                SAMING_Q(1) = results1(1)
                SAMING_Q(2) = results1(2)
                SAMING_Q(3) = results1(3)
                SAMING_Q(4) = results1(4)
                SAMING_Q(5) = results1(5)
                SAMING_Q(6) = results1(6)
                SAMING_Q(7) = results1(7)
                SAMING_Q(8) = results1(8)
                SAMING_Q(9) = results1(9)
                SAMING_Q(10) = results1(10)
                SAMING_Q(11) = results1(11)
                SAMING_Q(12) = results1(12)
                SAMING_Q(13) = results1(13)
                SAMING_Q(14) = results1(14)
            End If
        End If


        ' Exact match on "din". Without an argument, RadioButton1 decides.
        If If(naziv Is Nothing, mypalleteWD.RadioButton1.Checked, naziv = "din") Then 'DIN 1986
            Err.Number = 0
            ' Here the object is created and read before the zeros are appended, the reverse of
            ' the SAMING block.
            Dim _aComApp = CreateObject("ISSdllv17.klasa_racunanje1")
            Dim returnedVal As String = _aComApp.ocitaj_din
            ' The Add loop still runs after a failed read because errors are resumed, so indices 0
            ' to 14 exist before the defaults are written.
            For i_br = 0 To 14
                DIN_1986.Add(0.0#)
            Next

            ' Returning True after the defaults skips the HRN block below.
            If Err.Number <> 0 Then
                DIN_1986(0) = 2.5
                DIN_1986(1) = 1.0
                DIN_1986(2) = 0.5
                DIN_1986(3) = 1.0
                DIN_1986(4) = 1.0
                DIN_1986(5) = 1.0
                DIN_1986(6) = 0.5
                DIN_1986(7) = 1.0
                DIN_1986(8) = 1.0
                DIN_1986(9) = 1.0
                DIN_1986(10) = 2.0
                DIN_1986(11) = 2.0
                DIN_1986(12) = 1.0
                DIN_1986(13) = 1.0
                DIN_1986(14) = 1.0
                Err.Number = 0
                Return True
            End If

            ' Only one string is tested here. An empty or Nothing value also lacks a semicolon and
            ' takes the defaults.
            If InStr(1, returnedVal, ";") = 0 Then
                'ako nema ocitalo podatak 
                DIN_1986(0) = 2.5
                DIN_1986(1) = 1.0
                DIN_1986(2) = 0.5
                DIN_1986(3) = 1.0
                DIN_1986(4) = 1.0
                DIN_1986(5) = 1.0
                DIN_1986(6) = 0.5
                DIN_1986(7) = 1.0
                DIN_1986(8) = 1.0
                DIN_1986(9) = 1.0
                DIN_1986(10) = 2.0
                DIN_1986(11) = 2.0
                DIN_1986(12) = 1.0
                DIN_1986(13) = 1.0
                DIN_1986(14) = 1.0
            Else
                'ako je ocitao
                Dim results() As String = returnedVal.Split(New Char() {";"c})
                ' Same conversion rule as the SAMING lists: a short or unconvertible field leaves
                ' that index unchanged.
                DIN_1986(0) = results(0)
                DIN_1986(1) = results(1)
                DIN_1986(2) = results(2)
                DIN_1986(3) = results(3)
                DIN_1986(4) = results(4)
                DIN_1986(5) = results(5)
                DIN_1986(6) = results(6)
                DIN_1986(7) = results(7)
                DIN_1986(8) = results(8)
                DIN_1986(9) = results(9)
                DIN_1986(10) = results(10)
                DIN_1986(11) = results(11)
                DIN_1986(12) = results(12)
                DIN_1986(13) = results(13)
                DIN_1986(14) = results(14)
            End If
        End If

        ' The standard comes from naziv or RadioButton3, but the sub-variant always comes from the
        ' palette's NumericUpDown2, even when naziv is given. Only 100, 70 and 50 load anything.
        ' Any other value leaves HRN as it was and falls through to the final Return True.
        If If(naziv Is Nothing, mypalleteWD.RadioButton3.Checked, naziv.StartsWith("HRN")) Then 'HRN
            ' NumericUpDown2.Value is a Decimal compared exactly, so a value such as 99.5 matches
            ' none of the three blocks.
            If mypalleteWD.NumericUpDown2.Value = 100 Then
                Err.Number = 0
                Dim _aComApp = CreateObject("ISSdllv17.klasa_racunanje1")
                ' Each variant reads its own COM member: ocitaj_HRN100, ocitaj_HRN70 or
                ' ocitaj_HRN50.
                Dim returnedVal As String = _aComApp.ocitaj_HRN100
                For i_br = 0 To 14
                    HRN.Add(0.0#)
                Next

                If Err.Number <> 0 Then
                    ' Fallback set for 100. It must stay identical to the no-match set in the
                    ' branch below.
                    HRN(0) = 1.6
                    HRN(1) = 0.4
                    HRN(2) = 0.3

                    HRN(3) = 1.3
                    HRN(4) = 1.3
                    HRN(5) = 1.3
                    HRN(6) = 0.3

                    HRN(7) = 1.2
                    HRN(8) = 0.6
                    HRN(9) = 0.2

                    HRN(10) = 1.3
                    HRN(11) = 0.4
                    HRN(12) = 0.9
                    HRN(13) = 0.9

                    HRN(14) = 1.0
                    Err.Number = 0
                    Return True
                End If

                ' A string without a semicolon takes the same 100 set as a failed read.
                If InStr(1, returnedVal, ";") = 0 Then
                    'ako nema ocitalo podatak
                    HRN(0) = 1.6
                    HRN(1) = 0.4
                    HRN(2) = 0.3

                    HRN(3) = 1.3
                    HRN(4) = 1.3
                    HRN(5) = 1.3
                    HRN(6) = 0.3

                    HRN(7) = 1.2
                    HRN(8) = 0.6
                    HRN(9) = 0.2

                    HRN(10) = 1.3
                    HRN(11) = 0.4
                    HRN(12) = 0.9
                    HRN(13) = 0.9
                    HRN(14) = 1.0
                Else
                    'ako je ocitao
                    Dim results() As String = returnedVal.Split(New Char() {";"c})
                    HRN(0) = results(0)
                    HRN(1) = results(1)
                    HRN(2) = results(2)
                    HRN(3) = results(3)
                    HRN(4) = results(4)
                    HRN(5) = results(5)
                    HRN(6) = results(6)
                    HRN(7) = results(7)
                    HRN(8) = results(8)
                    HRN(9) = results(9)
                    HRN(10) = results(10)
                    HRN(11) = results(11)
                    HRN(12) = results(12)
                    HRN(13) = results(13)
                    HRN(14) = results(14)
                End If
            End If

            ' These are separate If blocks rather than ElseIf. One value equals at most one of
            ' 100, 70 and 50, so at most one block runs per call.
            If mypalleteWD.NumericUpDown2.Value = 70 Then
                Err.Number = 0
                Dim _aComApp = CreateObject("ISSdllv17.klasa_racunanje1")
                Dim returnedVal As String = _aComApp.ocitaj_HRN70

                For i_br = 0 To 14
                    HRN.Add(0.0#)
                Next
                If Err.Number <> 0 Then
                    ' Fallback set for 70. It differs from the 100 and 50 sets and must match the
                    ' no-match set below.
                    HRN(0) = 2.0
                    HRN(1) = 0.5
                    HRN(2) = 0.3

                    HRN(3) = 0.5
                    HRN(4) = 0.6
                    HRN(5) = 0.6
                    HRN(6) = 0.3

                    HRN(7) = 1.2
                    HRN(8) = 0.6
                    HRN(9) = 0.6

                    HRN(10) = 0.6
                    HRN(11) = 0.4
                    HRN(12) = 0.9
                    HRN(13) = 0.9

                    HRN(14) = 1.0
                    Err.Number = 0
                    Return True
                End If

                ' No semicolon means the 70 defaults.
                If InStr(1, returnedVal, ";") = 0 Then
                    'ako nema ocitalo podatak
                    HRN(0) = 2.0
                    HRN(1) = 0.5
                    HRN(2) = 0.3

                    HRN(3) = 0.5
                    HRN(4) = 0.6
                    HRN(5) = 0.6
                    HRN(6) = 0.3

                    HRN(7) = 1.2
                    HRN(8) = 0.6
                    HRN(9) = 0.6

                    HRN(10) = 0.6
                    HRN(11) = 0.4
                    HRN(12) = 0.9
                    HRN(13) = 0.9

                    HRN(14) = 1.0

                Else
                    'ako je ocitao
                    Dim results() As String = returnedVal.Split(New Char() {";"c})
                    ' Each field converts to Double under the current culture. A missing or
                    ' unconvertible field leaves that index unchanged.
                    HRN(0) = results(0)
                    HRN(1) = results(1)
                    HRN(2) = results(2)
                    HRN(3) = results(3)
                    HRN(4) = results(4)
                    HRN(5) = results(5)
                    HRN(6) = results(6)
                    HRN(7) = results(7)
                    HRN(8) = results(8)
                    HRN(9) = results(9)
                    HRN(10) = results(10)
                    HRN(11) = results(11)
                    HRN(12) = results(12)
                    HRN(13) = results(13)

                    HRN(14) = results(14)
                End If
            End If


            ' Same pattern for 50: create the object, read, append fifteen zeros, then take either
            ' the defaults or the parsed fields.
            If mypalleteWD.NumericUpDown2.Value = 50 Then
                Err.Number = 0
                Dim _aComApp = CreateObject("ISSdllv17.klasa_racunanje1")
                Dim returnedVal As String = _aComApp.ocitaj_HRN50

                For i_br = 0 To 14
                    HRN.Add(0.0#)
                Next
                If Err.Number <> 0 Then
                    ' Fallback set for 50. It must match the no-match set below.
                    HRN(0) = 2.5
                    HRN(1) = 0.8
                    HRN(2) = 0.5

                    HRN(3) = 0.8
                    HRN(4) = 0.8
                    HRN(5) = 0.8
                    HRN(6) = 0.5

                    HRN(7) = 2.0
                    HRN(8) = 0.8
                    HRN(9) = 0.8

                    HRN(10) = 0.8
                    HRN(11) = 0.6
                    HRN(12) = 0.8
                    HRN(13) = 0.8

                    HRN(14) = 1.0
                    Err.Number = 0
                    Return True
                End If

                ' No semicolon means the 50 defaults, so an empty reply gives the same result as a
                ' failed read.
                If InStr(1, returnedVal, ";") = 0 Then
                    'ako nema ocitalo podatak
                    HRN(0) = 2.5
                    HRN(1) = 0.8
                    HRN(2) = 0.5

                    HRN(3) = 0.8
                    HRN(4) = 0.8
                    HRN(5) = 0.8
                    HRN(6) = 0.5

                    HRN(7) = 2.0
                    HRN(8) = 0.8
                    HRN(9) = 0.8

                    HRN(10) = 0.8
                    HRN(11) = 0.6
                    HRN(12) = 0.8
                    HRN(13) = 0.8

                    HRN(14) = 1.0
                Else
                    'ako je ocitao
                    Dim results() As String = returnedVal.Split(New Char() {";"c})
                    ' Each parsed field converts to Double as it is assigned. If the string has
                    ' fewer than fifteen fields, the skipped indices keep their previous values.
                    HRN(0) = results(0)
                    HRN(1) = results(1)
                    HRN(2) = results(2)
                    HRN(3) = results(3)
                    HRN(4) = results(4)
                    HRN(5) = results(5)
                    HRN(6) = results(6)
                    HRN(7) = results(7)
                    HRN(8) = results(8)
                    HRN(9) = results(9)
                    HRN(10) = results(10)
                    HRN(11) = results(11)
                    HRN(12) = results(12)
                    HRN(13) = results(13)
                    HRN(14) = results(14)
                End If

            End If

        End If
        ' Reached after a successful or no-semicolon read, or when nothing matched. For example,
        ' naziv "abc" fills no list and still returns True.
        Return True
    End Function

End Module
