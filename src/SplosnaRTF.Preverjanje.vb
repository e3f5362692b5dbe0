' Validates HiText input controls on a form and fills dependent fields from the database, with one
' branch for each pair of table key (_sTabelaDic) and field (_sDataField). Most branches read
' values with _VAR, run a lookup through a new HDABase("P", 120) that is disposed right after, and
' write results back with _VAR or _VrniHitext. Some branches build a document number from _MyYear,
' a type letter, a unit code and a six-digit sequence. They keep that number in
' IxderoPosPrinter._sStevilka, and the following queries in the same branch read it from there.
' Setting e.Cancel keeps focus in the control, and only the HitraBlagajna receipt checks, the
' PRENOS_DOS_PREJEM_NA_RACUN customer check and the RAZREZBLAGA length checks set it.
Partial Public Class SplosnaRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All cases sit in one If/ElseIf chain, so only the first matching condition runs. A new case
    ''' placed below a broad test will never run for fields that test already takes. For example,
    ''' the SERIJSKA test checks no table, and the A.OBRENOTA test outside NALOG catches that field
    ''' for every other table.
    ''' </summary>
    Public Sub _MojHiText_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' The implicit conversion assumes the event comes from a HiText. Any other sender type
        ' makes this assignment throw before a branch is chosen.
        Dim hi As HiText = sender
        ' UCase makes this table test case-insensitive. Many later tests compare _sTabelaDic
        ' exactly as written, without UCase.
        If UCase(_sTabelaDic) = "SEZNAMDENARJA" Then
            ' Fields starting with VRECKA and the field X do not start the recalculation. Every
            ' other field on this form rebuilds the total.
            If SplosneFinP._Left(UCase(hi._sDataField), 6) <> "VRECKA" And UCase(hi._sDataField) <> "X" Then
                Dim _dSumZNESEK As Decimal = 0
                ' Controls.Find matches on the control Name and searches child containers, so this
                ' collects every control named HiText. The field being validated is among them,
                ' and the sum is rebuilt from scratch each time.
                Dim control1 As Control() = Controls.Find("HiText", True)
                For ix = 0 To UBound(control1)
                    Dim cx As HiText = control1(ix)
                    ' ENOTAC is tested before ENOTA because ENOTA also matches the ENOTAC prefix.
                    ' For ENOTAC fields, the last two characters of the field name divided by 100
                    ' give the factor. A field ENOTAC20 holding 5 adds 5 × 0.20 = 1. For other
                    ' ENOTA fields, the last three characters are the factor. A field ENOTA500
                    ' holding 2 adds 1000.
                    If SplosneFinP._Left(UCase(cx._sDataField), 6) = "ENOTAC" Then _dSumZNESEK += (CInt(cx._Vsebina) * ((SplosneFinP._Right(cx._sDataField, 2) / 100))) Else If SplosneFinP._Left(UCase(cx._sDataField), 5) = "ENOTA" Then _dSumZNESEK += (CInt(cx._Vsebina) * SplosneFinP._Right(cx._sDataField, 3))
                Next
                ' The total is written to SUMZNESEK only after the loop has finished, so that
                ' field always shows the complete sum.
                _VAR("SUMZNESEK", Me, _dSumZNESEK)
            End If
        Else If _sTabelaDic = "GLAVA" And hi._sDataField = "STAVANSA" And hi._Vsebina <> "" Then
            ' The amount to put into ZNESEKPREDPL is found in two steps. First comes the sum
            ' already booked against this document (_sStevilkaDok). Only if that is zero does the
            ' code fall back to what is left of the entered document overall.
            Dim _dZNESEKARISANEAVANS As Decimal
            Using _dbPregled As New HDABase("P", 120)
                ' Quotes in both values are doubled so they stay inside the SQL string literals.
                _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "' and racun='" & Replace(_sStevilkaDok, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                Else
                    _dZNESEKARISANEAVANS = Decimal.Zero
                End If
            End Using
            ' A non-zero sum means this document already has an amount linked to the entered
            ' number, and that amount is shown unchanged.
            If _dZNESEKARISANEAVANS <> Decimal.Zero Then
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL", Me)
                ht._Vsebina = _dZNESEKARISANEAVANS
            Else
                Using _dbPregled As New HDABase("P", 120)
                    ' The second query drops the racun filter and sums the linked amounts across
                    ' all documents for the entered number.
                    _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "'"
                    _dbPregled._FillDataReader()
                    If _dbPregled._objDataReader.HasRows Then
                        _dbPregled._objDataReader.Read()
                        _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                    Else
                        _dZNESEKARISANEAVANS = Decimal.Zero
                    End If
                End Using
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL", Me)
                ' The label text of the validated field is converted to a number, and the amount
                ' linked so far is subtracted from it. A label of 1000 with 400 already linked
                ' puts 600 into ZNESEKPREDPL.
                ht._Vsebina = hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS
                ' When nothing is left, the message is shown and the entered number is cleared.
                ' Validation is not cancelled, so focus still moves on.
                If hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS = 0 Then
                    _MojMsg(Prevodi._Prevedi("Avansi račun je bil že v celoti povezan z negotovinskim računom!"), "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    hi._Vsebina = ""
                End If
            End If
        Else If _sTabelaDic = "GLAVA" And hi._sDataField = "STAVANSA2" And hi._Vsebina <> "" Then
            ' Same two-step lookup as for STAVANSA, but the result goes to ZNESEKPREDPL2.
            Dim _dZNESEKARISANEAVANS As Decimal
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "' and racun='" & Replace(_sStevilkaDok, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                Else
                    _dZNESEKARISANEAVANS = Decimal.Zero
                End If
            End Using
            If _dZNESEKARISANEAVANS <> Decimal.Zero Then
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL2", Me)
                ht._Vsebina = _dZNESEKARISANEAVANS
            Else
                Using _dbPregled As New HDABase("P", 120)
                    _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "'"
                    _dbPregled._FillDataReader()
                    If _dbPregled._objDataReader.HasRows Then
                        _dbPregled._objDataReader.Read()
                        _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                    Else
                        _dZNESEKARISANEAVANS = Decimal.Zero
                    End If
                End Using
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL2", Me)
                ht._Vsebina = hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS
                If hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS = 0 Then
                    _MojMsg(Prevodi._Prevedi("Avansi račun je bil že v celoti povezan z negotovinskim računom!"), "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    hi._Vsebina = ""
                End If
            End If
        Else If _sTabelaDic = "GLAVA" And hi._sDataField = "STAVANSA3" And hi._Vsebina <> "" Then
            ' Same two-step lookup as for STAVANSA, but the result goes to ZNESEKPREDPL3.
            Dim _dZNESEKARISANEAVANS As Decimal
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "' and racun='" & Replace(_sStevilkaDok, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                Else
                    _dZNESEKARISANEAVANS = Decimal.Zero
                End If
            End Using
            If _dZNESEKARISANEAVANS <> Decimal.Zero Then
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL3", Me)
                ht._Vsebina = _dZNESEKARISANEAVANS
            Else
                Using _dbPregled As New HDABase("P", 120)
                    _dbPregled._sSQL = "select sum(znespredp) from avanrac where stevilka='" & Replace(hi._Vsebina, "'", "''") & "'"
                    _dbPregled._FillDataReader()
                    If _dbPregled._objDataReader.HasRows Then
                        _dbPregled._objDataReader.Read()
                        _dZNESEKARISANEAVANS = JeNul(_dbPregled._objDataReader(0), 0)
                    Else
                        _dZNESEKARISANEAVANS = Decimal.Zero
                    End If
                End Using
                Dim ht As HiText = _VrniHitext("ZNESEKPREDPL3", Me)
                ht._Vsebina = hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS
                If hi._ulblOpisSifre.Text - _dZNESEKARISANEAVANS = 0 Then
                    _MojMsg(Prevodi._Prevedi("Avansi račun je bil že v celoti povezan z negotovinskim računom!"), "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    hi._Vsebina = ""
                End If
            End If
        Else If _sTabelaDic = "GLAVA" And hi._sDataField.ToUpper = "N_PREDPLACILO" Then
            ' The sum is offered only when the global flag MIT, read through AppVars._VARGLOB, is
            ' true. Otherwise the field is left as typed.
            If AppVars._VARGLOB("MIT", "L", Nothing) Then
                Dim dr As DialogResult = Windows.Forms.DialogResult.No
                Dim dSumPredplacila As Decimal = 0
                ' The question is asked only while the field holds 0. An amount the user has
                ' already typed is never replaced.
                If hi._Vsebina = 0 Then
                    dr = _MojMsg("Ali izberem vsa predplačila?", "Vprašanje!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If dr = Windows.Forms.DialogResult.Yes Then 'če izberem vsa predplačila, jih sešteje
                        Using _dbPregled As New HDABase("P", 120)
                            ' Rows of OBROKIPLAC count in two cases, judged from the fifth
                            ' character of the source number in ZGODOVINA. In the first, their
                            ' stevilka was moved straight into this document from a source marked
                            ' P. In the second, it reached this document through an A document
                            ' that itself came from a P source.
                            _dbPregled._sSQL = "SELECT SUM(ZNESEK) FROM OBROKIPLAC WHERE " & _
                                            "EXISTS(SELECT DISTINCT PRENOS_IZ, PRENOS_V FROM ZGODOVINA C WHERE " & _
                                            "  c.PRENOS_V='" & Replace(_sStevilkaDok, "'", "''") & "' AND SUBSTRING(c.PRENOS_IZ,5,1)='P' and c.prenos_iz=stevilka)  " & _
                                            " or  EXISTS(SELECT DISTINCT PRENOS_IZ, PRENOS_V FROM ZGODOVINA a WHERE " & _
                                            " a.PRENOS_V='" & Replace(_sStevilkaDok, "'", "''") & "' AND SUBSTRING(A.PRENOS_IZ,5,1)='A' " & _
                                            " and exists (SELECT DISTINCT PRENOS_IZ, PRENOS_V FROM ZGODOVINA f WHERE a.prenos_iz=f.prenos_v  " & _
                                            " AND SUBSTRING(f.PRENOS_IZ,5,1)='P' AND STEVILKA=f.PRENOS_IZ))"
                            _dbPregled._FillDataReader()
                            If _dbPregled._objDataReader.HasRows Then
                                _dbPregled._objDataReader.Read()
                                ' If the query returns no row, dSumPredplacila keeps its initial
                                ' 0. Answering Yes then writes 0 back into the field.
                                dSumPredplacila = JeNul(_dbPregled._objDataReader(0), 0)
                            End If
                        End Using
                        hi._Vsebina = dSumPredplacila
                    End If
                End If
            End If
        Else If hi._sDataField = "SIFRA" And hi._Vsebina <> hi._StaraVred And _sTabelaDic = "GLAVA" Then
            Using _dbPregled As New HDABase("P", 120)
                ' The code is read through _VAR rather than from hi._Vsebina. The lookup therefore
                ' uses whatever _VAR returns for sifra on this form.
                _dbPregled._sSQL = "select konec from glava where sifra='" & Replace(_VAR("sifra", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    ' KONEC is written only when the glava row exists. Otherwise it keeps its
                    ' previous value.
                    _VAR("KONEC", Me, JeNul(_dbPregled._objDataReader("konec"), ""))
                End If
            End Using
        Else If hi._sDataField = "SIFRA" And hi._Vsebina <> hi._StaraVred And _sTabelaDic = "BRANOLIO_STRANKA_RAMPA" Then
            Using _dbPregled As New HDABase("P", 120)
                ' The LEFT JOIN keeps the row even when stranke has no matching customer. Naziv1
                ' is then null, and the label falls back through JeNul to an empty string.
                _dbPregled._sSQL = "select e.*, st.Naziv1 from Branolio_Stranka_Rampa e LEFT JOIN stranke st ON e.Sifra=St.Sifra where e.sifra='" & Replace(_VAR("SIFRA", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("NAZIV", Me, JeNul(_dbPregled._objDataReader("Naziv"), ""))
                    _VAR("RAMPA", Me, JeNul(_dbPregled._objDataReader("Rampa"), ""))
                    ' The customer name goes to the description label of the SIFRA field, not into
                    ' a form variable.
                    _VrniHitext("SIFRA", Me)._ulblOpisSifre.Text = JeNul(_dbPregled._objDataReader("Naziv1"), "")
                End If
            End Using
        Else If hi._sDataField = "RAMPA" And _sTabelaDic = "BRANOLIO_STRANKA_RAMPA" Then
            ' The entry is replaced by the result of _JeCifraSifra with the argument 7.
            hi._Vsebina = _JeCifraSifra(hi._Vsebina, 7)
        Else If hi._sDataField.ToUpper = "STEVILKA" And _sTabelaDic = "Sladoled_GP" Then
            Using _dbPregled As New HDABase("P", 120)
                ' An existing Sladoled_GP record is loaded into the form. A new number instead
                ' gets the defaults below, so nothing from the previous record remains.
                _dbPregled._sSQL = "select * from Sladoled_GP where stevilka='" & Replace(_VAR("STEVILKA", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("DATUM", Me, _dbPregled._objDataReader("Datum"))
                    _VAR("SADNI", Me, JeNul(_dbPregled._objDataReader("sadni"), 0))
                    _VAR("MLECNI", Me, JeNul(_dbPregled._objDataReader("mlecni"), 0))
                    _VAR("OSTANEKSADNI", Me, JeNul(_dbPregled._objDataReader("ostaneksadni"), 0))
                    _VAR("OSTANEKMLECNI", Me, JeNul(_dbPregled._objDataReader("ostanekmlecni"), 0))
                Else
                    ' For an unknown number, DATUM is set to today and all four quantities are set
                    ' to 0.
                    _VAR("DATUM", Me, Now.Date)
                    _VAR("SADNI", Me, 0)
                    _VAR("MLECNI", Me, 0)
                    _VAR("OSTANEKSADNI", Me, 0)
                    _VAR("OSTANEKMLECNI", Me, 0)
                End If
            End Using
        Else If hi._sDataField.ToUpper = "STEVILKARACUNA" And _sTabelaDic = "HitraBlagajna_GPF5" Then
            Dim _dtNP As New DataTable
            Dim _dtHR As New DataTable
            ' The receipt number is _MyYear of _MojDATE, then H00, then the entry padded to six
            ' digits. An entry of 42 becomes 00000042, the last six characters give 000042, and
            ' the number is <year>H00000042.
            Dim _sStevilkaHrac As String = ""
            'preverjanje, da ni že zaključen
            _sStevilkaHrac = _MyYear(_MojDATE()).ToString.Trim & "H00" & _Right("000000" & Trim(_VAR("STEVILKARACUNA", Me)), 6)
            Using _dbPregled As New HDABase("P", 120)
                ' The receipt header is loaded before anything else. Both checks below and all the
                ' fields copied afterwards read its first row.
                _dbPregled._sSQL = "select * from HRACUN where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtHR)
            End Using
            ' A receipt that does not exist cancels validation, so focus stays on the field. The
            ' method exits before SEZNAMNP is read.
            If _dtHR.Rows.Count = 0 Then
                _MojMsg(Prevodi._Prevedi("RAČUN: ") & _sStevilkaHrac & Prevodi._Prevedi(" NE OBSTAJA!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                e.Cancel() = True
                _dtHR.Dispose()
                _dtHR = Nothing
                Exit Sub
            Else
                ' A non-zero Kumulativa on the header blocks editing. It is treated like a missing
                ' receipt: the message is shown, validation is cancelled and the method exits.
                If _dtHR.Rows(0)("Kumulativa") <> 0 Then
                    _MojMsg(Prevodi._Prevedi("RAČUN: ") & _sStevilkaHrac & Prevodi._Prevedi(" JE ŽE ZAKLJUČEN!") & vbCrLf & Prevodi._Prevedi("POPRAVLJANJE NI DOVOLJENO!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    e.Cancel() = True
                    _dtHR.Dispose()
                    _dtHR = Nothing
                    Exit Sub
                End If
            End If
            Using _dbPregled As New HDABase("P", 120)
                ' First choice is a payment line whose sifra is not ' 1', with its leading space.
                ' The first such row supplies VRSTAPLACI and ZNESEKPLAC.
                _dbPregled._sSQL = "select * from SEZNAMNP where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "' and sifra<>' 1'"
                _dbPregled._FillDataTable(_dtNP)
                If _dtNP.Rows.Count > 0 Then
                    _VAR("VRSTAPLACI", Me, _dtNP.Rows(0)("SIFRA"))
                    _VAR("ZNESEKPLAC", Me, _dtNP.Rows(0)("ZNESEK"))
                    _VAR("MIZA", Me, _dtHR.Rows(0)("MIZA"))
                    _VAR("DATUM", Me, _dtHR.Rows(0)("DATUM"))
                    _VAR("ZNESEK", Me, _dtHR.Rows(0)("ZNESEK"))
                    _VAR("STRANKA", Me, _dtHR.Rows(0)("STRANKA"))
                    _VAR("OPISKUPCA", Me, _dtHR.Rows(0)("OPISKUPCA"))
                Else
                    ' The table is emptied before the fallback query fills it again, so rows from
                    ' the first query cannot be read by mistake.
                    _dtNP.Clear()
                    ' Fallback: a ' 1' line whose razlika is 0.
                    _dbPregled._sSQL = "select * from SEZNAMNP where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "' and sifra=' 1' and razlika=0"
                    _dbPregled._FillDataTable(_dtNP)
                    If _dtNP.Rows.Count > 0 Then
                        _VAR("VRSTAPLACI", Me, _dtNP.Rows(0)("SIFRA"))
                        _VAR("ZNESEKPLAC", Me, _dtNP.Rows(0)("ZNESEK"))
                    Else
                        ' With no usable payment line, the method defaults to ' 1' with amount 0.
                        ' The header fields below are copied whatever the payment result is.
                        _VAR("VRSTAPLACI", Me, " 1")
                        _VAR("ZNESEKPLAC", Me, 0)
                    End If
                    _VAR("MIZA", Me, _dtHR.Rows(0)("MIZA"))
                    _VAR("DATUM", Me, _dtHR.Rows(0)("DATUM"))
                    _VAR("ZNESEK", Me, _dtHR.Rows(0)("ZNESEK"))
                    _VAR("STRANKA", Me, _dtHR.Rows(0)("STRANKA"))
                    _VAR("OPISKUPCA", Me, _dtHR.Rows(0)("OPISKUPCA"))
                End If
            End Using
            _dtNP.Dispose()
            _dtNP = Nothing
            _dtHR.Dispose()
            _dtHR = Nothing
        Else If hi._sDataField.ToUpper = "STEVILKARACUNA" And _sTabelaDic = "HitraBlagajna_TPF5" Then
            Dim _dtNP As New DataTable
            Dim _dtHR As New DataTable
            Dim _sStevilkaHrac As String = ""
            ' The unit code starts as 00 and is overwritten from DOKUMENTI when a row exists.
            Dim _sBlagajnicnaKoda As String = "00"
            Using _dbPregled As New HDABase("P", 120)
                ' Only the first row with a non-empty OBRE for HRACUN is read. If several rows
                ' qualify, which one comes first is left to the database.
                _dbPregled._sSQL = "SELECT OBRE FROM DOKUMENTI WHERE TABELA='HRACUN' AND OBRE<>'' "
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _sBlagajnicnaKoda = _dbPregled._objDataReader(0).ToString()
                End If
            End Using
            ' A value that reads back as empty falls back to 00, so the number always carries a
            ' unit code part.
            If _sBlagajnicnaKoda = "" Then _sBlagajnicnaKoda = "00"
            'preverjanje, da ni že zaključen
            _sStevilkaHrac = _MyYear(_MojDATE()).ToString.Trim & "H" & _sBlagajnicnaKoda & _Right("000000" & Trim(_VAR("STEVILKARACUNA", Me)), 6)

            ' The existence check and the Kumulativa check work as in the GPF5 branch, but on a
            ' number that carries the unit code read above instead of 00.
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * from HRACUN where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtHR)
            End Using
            If _dtHR.Rows.Count = 0 Then
                _MojMsg(Prevodi._Prevedi("RAČUN: ") & _sStevilkaHrac & Prevodi._Prevedi(" NE OBSTAJA!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                e.Cancel() = True
                _dtHR.Dispose()
                _dtHR = Nothing
                Exit Sub
            Else
                If _dtHR.Rows(0)("Kumulativa") <> 0 Then
                    _MojMsg(Prevodi._Prevedi("RAČUN: ") & _sStevilkaHrac & Prevodi._Prevedi(" JE ŽE ZAKLJUČEN!") & vbCrLf & Prevodi._Prevedi("POPRAVLJANJE NI DOVOLJENO!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    e.Cancel() = True
                    _dtHR.Dispose()
                    _dtHR = Nothing
                    Exit Sub
                End If
            End If
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * from SEZNAMNP where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "' and sifra<>' 1'"
                _dbPregled._FillDataTable(_dtNP)
                If _dtNP.Rows.Count > 0 Then
                    _VAR("VRSTAPLACI", Me, _dtNP.Rows(0)("SIFRA"))
                    _VAR("ZNESEKPLAC", Me, _dtNP.Rows(0)("ZNESEK"))
                    ' Unlike GPF5, this variant copies CAS from the header in place of MIZA.
                    _VAR("CAS", Me, _dtHR.Rows(0)("CAS"))
                    _VAR("DATUM", Me, _dtHR.Rows(0)("DATUM"))
                    _VAR("ZNESEK", Me, _dtHR.Rows(0)("ZNESEK"))
                    _VAR("STRANKA", Me, _dtHR.Rows(0)("STRANKA"))
                    _VAR("OPISKUPCA", Me, _dtHR.Rows(0)("OPISKUPCA"))
                Else
                    _dtNP.Clear()
                    _dbPregled._sSQL = "select * from SEZNAMNP where stevilka='" & Replace(_sStevilkaHrac, "'", "''") & "' and sifra=' 1' and razlika=0"
                    _dbPregled._FillDataTable(_dtNP)
                    If _dtNP.Rows.Count > 0 Then
                        _VAR("VRSTAPLACI", Me, _dtNP.Rows(0)("SIFRA"))
                        _VAR("ZNESEKPLAC", Me, _dtNP.Rows(0)("ZNESEK"))
                    Else
                        _VAR("VRSTAPLACI", Me, " 1")
                        _VAR("ZNESEKPLAC", Me, 0)
                    End If
                    _VAR("CAS", Me, _dtHR.Rows(0)("CAS"))
                    _VAR("DATUM", Me, _dtHR.Rows(0)("DATUM"))
                    _VAR("ZNESEK", Me, _dtHR.Rows(0)("ZNESEK"))
                    _VAR("STRANKA", Me, _dtHR.Rows(0)("STRANKA"))
                    _VAR("OPISKUPCA", Me, _dtHR.Rows(0)("OPISKUPCA"))
                End If
            End Using
            _dtNP.Dispose()
            _dtNP = Nothing
            _dtHR.Dispose()
            _dtHR = Nothing
        Else If hi._sDataField.ToUpper = "STEVILKADOBAVNICE" And _sTabelaDic = "HitraBlagajna_TPDOBINT" Then
            ' Only the description is set, to _MyYear & A50 & the six-digit padded entry. The
            ' entry itself stays as typed.
            hi._OpisSifre = _MyYear(_MojDATE()) & "A50" & _Right("000000" & Trim(hi._Vsebina), 6)

        Else If hi._sDataField.ToUpper = "STRANKA" And (_sTabelaDic = "HitraBlagajna_GPF5" Or _sTabelaDic = "HitraBlagajna_TPF5") Then
            Using _dbPregled As New HDABase("P", 120)
                ' The customer name fills OPISKUPCA. An unknown code clears it, so a stale name
                ' never remains after the code changes.
                _dbPregled._sSQL = "select NAZIV1 from STRANKE where SIFRA='" & Replace(_VAR("STRANKA", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("OPISKUPCA", Me, _dbPregled._objDataReader("Naziv1"))
                Else
                    _VAR("OPISKUPCA", Me, "")
                End If
            End Using

        Else If UCase(_sTabelaDic) = "OBROKIPLAC_PRE" And hi._sDataField.ToUpper = "ZAPOREDJE" Then
            ' This branch takes every ZAPOREDJE validation for OBROKIPLAC_PRE, whether or not the
            ' value changed. It loads that installment of the document in STEVILKA.
            Dim _dtObrokiPlacila As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * from obrokiplac where stevilka='" & Replace(_VAR("STEVILKA", Me), "'", "''") & "' and zaporedje='" & Replace(hi._Vsebina, "'", "''") & "' order by zaporedje desc"
                _dbPregled._FillDataTable(_dtObrokiPlacila)
            End Using
            ' When no installment matches, the fields keep their current values. The user can then
            ' type a new installment under that sequence.
            If _dtObrokiPlacila.Rows.Count > 0 Then
                _VAR("znesek", Me, _dtObrokiPlacila.Rows(0)("znesek"))
                _VAR("ZAPOREDJE", Me, _dtObrokiPlacila.Rows(0)("zaporedje"))
                _VAR("datum", Me, _dtObrokiPlacila.Rows(0)("datum"))
                _VAR("banka", Me, _dtObrokiPlacila.Rows(0)("banka"))
                _VAR("dokument", Me, _dtObrokiPlacila.Rows(0)("dokument"))
            End If
            If _dtObrokiPlacila IsNot Nothing Then
                _dtObrokiPlacila.Dispose()
                _dtObrokiPlacila = Nothing
            End If
        Else If hi._sDataField.ToUpper = "ZAPOREDJE" And hi._StaraVred <> hi._Vsebina And Not UCase(_sTabelaDic) Like "OBROKIPLAC*" Then

        Else If (hi._sDataField.ToUpper = "DEVIZA" Or hi._sDataField.ToUpper = "DATUM") And _sTabelaDic = "TECAJ" Then
            Using _dbPregled As New HDABase("P", 120)
                ' The rate row is looked up by date and currency, whichever of the two fields was
                ' just validated. _PretvoriV_SQLDatum formats the date for the SQL text.
                _dbPregled._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(_VAR("DATUM", Me)) & " and deviza='" & Replace(_VAR("DEVIZA", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("DEVIZA", Me, _dbPregled._objDataReader("DEVIZA"))
                    _VAR("ENOTA", Me, _dbPregled._objDataReader("ENOTA"))
                    _VAR("DATUM", Me, _dbPregled._objDataReader("DATUM"))
                    _VAR("SREDNJI", Me, _dbPregled._objDataReader("SREDNJI"))
                Else
                    ' With no rate for that day, only SREDNJI is reset to 0, and the typed DEVIZA
                    ' and DATUM stay.
                    _VAR("SREDNJI", Me, 0)
                End If
            End Using
        Else If hi._sDataField.ToUpper = "SIFRABLAGA" And _sTabelaDic = "Doloci_sifro_gumbu_HB_GP" Then
            ' The description already shown on the item label is copied into the Naziv field.
            _VAR("Naziv", Me, hi._ulblOpisSifre.Text)
        Else If hi._sDataField.ToUpper = "STCS_PREJEM" And _sTabelaDic = "PRENOS_CS_PREJEM_NA_PREJEM" Then
            Using _dbPregled As New HDABase("P", 120)
                ' The rate is taken for the date and currency (IMEVAL) of the CS_PREJEM document
                ' entered. If several rows match, only the first read is used.
                _dbPregled._sSQL = "SELECT * FROM TECAJ WHERE DATUM in (SELECT DATUM FROM CS_PREJEM WHERE Stevilka='" & Replace(_VAR("STCS_PREJEM", Me), "'", "''") & "') and deviza in (SELECT IMEVAL FROM CS_PREJEM WHERE Stevilka='" & Replace(_VAR("STCS_PREJEM", Me), "'", "''") & "')"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("IMETECAJA", Me, _dbPregled._objDataReader("DEVIZA"))
                    _VAR("DATUM", Me, _dbPregled._objDataReader("DATUM"))
                    _VAR("SREDNJI", Me, _dbPregled._objDataReader("SREDNJI"))
                Else
                    _VAR("SREDNJI", Me, 0)
                End If
            End Using
        Else If _sTabelaDic.ToUpper = "PRENOS_DOS_PREJEM_NA_RACUN" And hi._sDataField.ToUpper = "STRANKA" Then
            Using _dbPregled As New HDABase("P", 120)
                ' A customer can be used here only if it has a TPPOT value. Both a missing
                ' customer and an empty TPPOT clear the code and cancel validation.
                _dbPregled._sSQL = "SELECT TPPOT FROM STRANKE WHERE SIFRA='" & Replace(_VAR("STRANKA", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    If _dbPregled._objDataReader("TPPOT").ToString = "" Then
                        _MojMsg("STRANKA: " & _VAR("STRANKA", Me) & " NIMA VPISANE POTI!" & vbCrLf & "NADALJEVANJE ZAVRNJENO!", "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        _VAR("STRANKA", Me, "")
                        e.Cancel() = True
                    Else
                        ' The value is kept in the application-wide AppVars._gsDBF, so it stays in
                        ' effect for code outside this form after validation.
                        AppVars._gsDBF = _dbPregled._objDataReader("TPPOT").ToString
                    End If
                Else
                    _MojMsg(Prevodi._Prevedi("STRANKA: ") & _VAR("STRANKA", Me) & Prevodi._Prevedi(" NIMA VPISANE POTI!") & vbCrLf & Prevodi._Prevedi("NADALJEVANJE ZAVRNJENO!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    _VAR("STRANKA", Me, "")
                    e.Cancel() = True
                End If
            End Using
        Else If (hi._sDataField.ToUpper = "IMEVAL" Or hi._sDataField.ToUpper = "LETO" Or hi._sDataField.ToUpper = "MESEC") And _sTabelaDic = "CS_TECAJCARINSKI" Then
            Using _dbPregled As New HDABase("P", 120)
                ' Val turns MESEC and LETO into numbers. A non-numeric entry becomes 0, matches no
                ' row and sets SREDNJI to 0.
                _dbPregled._sSQL = "SELECT * FROM CS_TECAJCARINSKI WHERE MESEC=" & Val(_VAR("MESEC", Me)) & " AND LETO=" & Val(_VAR("LETO", Me)) & " and IMEVAL='" & Replace(_VAR("IMEVAL", Me), "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("IMEVAL", Me, _dbPregled._objDataReader("IMEVAL"))
                    _VAR("ENOTA", Me, _dbPregled._objDataReader("ENOTA"))
                    _VAR("MESEC", Me, _dbPregled._objDataReader("MESEC"))
                    _VAR("LETO", Me, _dbPregled._objDataReader("LETO"))
                    _VAR("SREDNJI", Me, _dbPregled._objDataReader("SREDNJI"))
                Else
                    _VAR("SREDNJI", Me, 0)
                End If
            End Using
        Else If _sTabelaDic = "BPOROCI" Then
            ' Each of the C, K, T and K_P amounts is copied into its NAKAZILO partner. G and S
            ' amounts have no such copy and keep what GNAKAZILO and SNAKAZILO already hold.
            If hi._sDataField.ToUpper = "CZNESEK" Then
                _VAR("CNAKAZILO", Me, hi._Vsebina)
            Else If hi._sDataField.ToUpper = "KZNESEK" Then
                _VAR("KNAKAZILO", Me, hi._Vsebina)
            Else If hi._sDataField.ToUpper = "TZNESEK" Then
                _VAR("TNAKAZILO", Me, hi._Vsebina)
            Else If hi._sDataField.ToUpper = "KZNESEK_P" Then
                _VAR("KNAKAZILO_P", Me, hi._Vsebina)
            End If
            ' CDbl on the first operand makes each + a numeric sum rather than a string join of
            ' the form values. SUMNAKAZIL is recomputed on every validation in this table.
            _VAR("SUMNAKAZIL", Me, CDbl(_VAR("GNAKAZILO", Me)) + _VAR("KNAKAZILO", Me) + _VAR("CNAKAZILO", Me) + _VAR("SNAKAZILO", Me) + _VAR("TNAKAZILO", Me) + _VAR("KNAKAZILO_P", Me))
            ' BOSTANEK equals ZSTANJE plus all six ZNESEK fields minus SUMNAKAZIL. With ZSTANJE
            ' 100, GZNESEK 50, KZNESEK 20 and SUMNAKAZIL 30, BOSTANEK becomes 140. It depends on
            ' SUMNAKAZIL, so it must be computed after the line above.
            _VAR("BOSTANEK", Me, CDbl(_VAR("ZSTANJE", Me)) + _VAR("GZNESEK", Me) + _VAR("KZNESEK", Me) + _VAR("CZNESEK", Me) + _VAR("tZNESEK", Me) + _VAR("GZNESEK_P", Me) + _VAR("KZNESEK_P", Me) - _VAR("SUMNAKAZIL", Me))
            ' BSTANJE is the same sum without subtracting transfers. It is refreshed only when one
            ' of the six amount fields is the one being validated.
            If hi._sDataField.ToUpper = "GZNESEK" Or hi._sDataField.ToUpper = "KZNESEK" Or hi._sDataField.ToUpper = "CZNESEK" Or hi._sDataField.ToUpper = "TZNESEK" Or hi._sDataField.ToUpper = "GZNESEK_P" Or hi._sDataField.ToUpper = "KZNESEK_P" Then
                _VAR("BSTANJE", Me, CDbl(_VAR("ZSTANJE", Me)) + _VAR("GZNESEK", Me) + _VAR("KZNESEK", Me) + _VAR("CZNESEK", Me) + _VAR("TZNESEK", Me) + _VAR("GZNESEK_P", Me) + _VAR("KZNESEK_P", Me))
            Else If hi._sDataField.ToUpper = "STEVILKA1" And hi._Vsebina <> hi._StaraVred Then

            End If


            Exit Sub
        Else If UCase(_sTabelaDic) = "OBROKIPLAC" And hi._sDataField.ToUpper = "ZAPDOK" And hi._StaraVred <> hi._Vsebina Then
            ' The unit code for NRACUN numbers comes from DOKUMENTI. It stays 00 when there is no
            ' row or the value is empty.
            Dim _sOBREnota As String = "00"
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select obre from dokumenti where tabela='NRACUN' AND oznakaSKUPAJ='N'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _sOBREnota = _dbPregled._objDataReader(0).ToString()
                    If _sOBREnota = "" Then _sOBREnota = "00"
                End If
            End Using
            ' The number is built as year, type letter, unit code and a six-digit sequence.
            ' Example: entry 42 with unit 01 gives <year>N01000042. An empty or non-numeric entry
            ' counts as 0 and finds no document. The result is kept on IxderoPosPrinter._sStevilka,
            ' and the queries below read it from there.
            IxderoPosPrinter._sStevilka = _MyYear(Now.Date) & "N" & _sOBREnota & _Right("000000" & Trim(Str(CLng(Val(hi._Vsebina)))), 6)
            Dim _dtNP As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                ' The comma join with stranke is an inner join. A document whose customer code has
                ' no stranke row is handled like a missing document.
                _dbPregled._sSQL = "select a.*, b.naziv1  from nracun a, stranke b where a.stranka=b.sifra and a.stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtNP)
            End Using
            If _dtNP.Rows.Count > 0 Then
                _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                _VAR("STRANKA", Me, _dtNP.Rows(0)("stranka"))
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = _dtNP.Rows(0)("NAZIV1")
                _VAR("DATUMdok", Me, _dtNP.Rows(0)("DATUM"))
                _VAR("VALUTA", Me, _dtNP.Rows(0)("VALUTA"))
                ' ZNESEK is used when DZNESEK is 0 or differs from ZNESEK by more than 0.5 either
                ' way. Otherwise DZNESEK is used. ZNESEK 100.30 with DZNESEK 100.00 gives 100.00.
                ' ZNESEK 120 with DZNESEK 100 gives 120.
                If JeNul(_dtNP.Rows(0)("DZNESEK"), 0) = 0 Or CDbl(JeNul(_dtNP.Rows(0)("ZNESEK"), 0) - JeNul(_dtNP.Rows(0)("DZNESEK"), 0)) > 0.5 Or CDbl(JeNul(_dtNP.Rows(0)("ZNESEK"), 0) - JeNul(_dtNP.Rows(0)("DZNESEK"), 0)) < -0.5 Then
                    _VAR("SUMZNESEK", Me, JeNul(_dtNP.Rows(0)("ZNESEK"), 0))
                Else
                    _VAR("SUMZNESEK", Me, _dtNP.Rows(0)("DZNESEK"))
                End If

            Else
                ' When the document is not found, the header fields are cleared and SUMZNESEK
                ' becomes 0, so stale data from an earlier number cannot remain.
                _VAR("STEVILKA", Me, "")
                _VAR("STRANKA", Me, "")
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = ""
                _VAR("DATUMdok", Me, "")
                _VAR("VALUTA", Me, "")
                _VAR("SUMZNESEK", Me, 0)
            End If
            _dtNP.Dispose()
            _dtNP = Nothing
            Using _dbPregled As New HDABase("P", 120)
                ' The sum and the highest sequence of installments already paid on this number are
                ' read in one query. With none paid, both come back null, and JeNul turns them
                ' into 0.
                _dbPregled._sSQL = "select sum(znesek), max(zaporedje) from obrokiplac where stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("PLZNESEK", Me, JeNul(_dbPregled._objDataReader(0), 0))
                    ' The next installment number is one past the highest existing one. With
                    ' installments 1 to 3 on file it is 4, and with none it is 1.
                    _VAR("ZAPOREDJE", Me, Val(JeNul(_dbPregled._objDataReader(1), 0)) + 1)
                End If
            End Using
            ' The remainder is the document amount minus what has been paid: 500 with 200 paid
            ' gives 300. This remainder also pre-fills the new installment amount in ZNESEK.
            _VAR("RAZZNESEK", Me, _VAR("SUMZNESEK", Me) - _VAR("PLZNESEK", Me))
            _VAR("ZNESEK", Me, _VAR("RAZZNESEK", Me))
            Dim dt As New DataTable
            If Not dt Is Nothing Then
                dt.Clear()
                dt.Dispose()
                dt = Nothing
            End If
            dt = New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select zaporedje, datum,znesek, dokument,banka from obrokiplac where stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'  order by zaporedje"
                _dbPregled._FillDataTable(dt)
            End Using
            ' The grid is found by name anywhere on the form and bound to the installment list. If
            ' no control has that name, the list is loaded but not shown.
            Dim ctrls() As Control = Controls.Find("_objPlacilaDGV", True)
            If ctrls.GetLength(0) > 0 Then
                _objPlacilaDGV = ctrls(0)
                _objPlacilaDGV.DataSource = dt
                _objPlacilaDGV.Refresh()
            End If
        Else If UCase(_sTabelaDic) = "OBROKIPLAC" And hi._sDataField.ToUpper = "ZAPOREDJE" And hi._StaraVred <> hi._Vsebina Then
            ' The installment with the entered sequence is loaded from the document in STEVILKA.
            ' If none exists, the fields are left for a new entry.
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * FROM OBROKIPLAC  where stevilka='" & Replace(_VAR("STEVILKA", Me), "'", "''") & "' AND ZAPOREDJE='" & Replace(hi._Vsebina, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("DATUM", Me, _dbPregled._objDataReader("DATUM"))
                    _VAR("ZNESEK", Me, _dbPregled._objDataReader("ZNESEK"))
                    _VAR("banka", Me, _dbPregled._objDataReader("banka"))
                    _VAR("dokument", Me, _dbPregled._objDataReader("dokument"))
                End If
            End Using
        Else If UCase(_sTabelaDic) = "OBROKIPLAC_PRE" And hi._sDataField.ToUpper = "ZAPDOK" And hi._StaraVred <> hi._Vsebina Then
            Dim _sOBREnota As String = "00"
            Using _dbPregled As New HDABase("P", 120)
                ' Same flow as OBROKIPLAC, but for PREDRACUN numbers with the letter P and the
                ' unit code from the PREDRACUN row. No installment grid is refreshed here.
                _dbPregled._sSQL = "select obre from dokumenti where tabela='PREDRACUN' AND oznakaSKUPAJ='P'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _sOBREnota = _dbPregled._objDataReader(0).ToString()
                    If _sOBREnota = "" Then _sOBREnota = "00"
                End If
            End Using
            IxderoPosPrinter._sStevilka = _MyYear(Now.Date) & "P" & _sOBREnota & _Right("000000" & Trim(Str(CLng(Val(hi._Vsebina)))), 6)
            Dim _dtNP As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select a.*, b.naziv1  from PREDracun a, stranke b where a.stranka=b.sifra and a.stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtNP)
            End Using
            If _dtNP.Rows.Count > 0 Then
                _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                _VAR("STRANKA", Me, _dtNP.Rows(0)("stranka"))
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = _dtNP.Rows(0)("NAZIV1")
                _VAR("DATUMdok", Me, _dtNP.Rows(0)("DATUM"))
                _VAR("VALUTA", Me, _dtNP.Rows(0)("VALUTA"))
                ' Unlike NRACUN, DZNESEK is used whenever it is non-zero, with no tolerance check
                ' against ZNESEK.
                If JeNul(_dtNP.Rows(0)("DZNESEK"), 0) = 0 Then
                    _VAR("SUMZNESEK", Me, JeNul(_dtNP.Rows(0)("ZNESEK"), 0))
                Else
                    _VAR("SUMZNESEK", Me, _dtNP.Rows(0)("DZNESEK"))
                End If
            Else
                _VAR("STEVILKA", Me, "")
                _VAR("STRANKA", Me, "")
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = ""
                _VAR("DATUMdok", Me, "")
                _VAR("VALUTA", Me, "")
                _VAR("SUMZNESEK", Me, 0)
            End If
            _dtNP.Dispose()
            _dtNP = Nothing
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select sum(znesek), max(zaporedje) from obrokiplac where stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("PLZNESEK", Me, JeNul(_dbPregled._objDataReader(0), 0))
                    _VAR("ZAPOREDJE", Me, Val(JeNul(_dbPregled._objDataReader(1), 0)) + 1)
                End If
            End Using
            _VAR("RAZZNESEK", Me, _VAR("SUMZNESEK", Me) - _VAR("PLZNESEK", Me))
            _VAR("ZNESEK", Me, _VAR("RAZZNESEK", Me))

        Else If UCase(_sTabelaDic) = "OBROKIPLAC_PRE" And hi._sDataField.ToUpper = "ZAPOREDJE" And hi._StaraVred <> hi._Vsebina Then
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * FROM OBROKIPLAC  where stevilka='" & Replace(_VAR("STEVILKA", Me), "'", "''") & "' AND ZAPOREDJE='" & Replace(hi._Vsebina, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("DATUM", Me, _dbPregled._objDataReader("DATUM"))
                    _VAR("ZNESEK", Me, _dbPregled._objDataReader("ZNESEK"))
                End If
            End Using
        Else If UCase(_sTabelaDic) = "OBROKIPLAC_PR" And hi._sDataField.ToUpper = "ZAPDOK" And hi._StaraVred <> hi._Vsebina Then
            Dim _sOBREnota As String = "00"
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select obre from dokumenti where tabela='PREJEM' AND oznakaSKUPAJ='D'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _sOBREnota = _dbPregled._objDataReader(0).ToString()
                    If _sOBREnota = "" Then _sOBREnota = "00"
                End If
            End Using
            ' A numeric entry is expanded into a D number with the PREJEM unit code. Any other
            ' entry is used as the full document number. CLng rounds a fraction before padding, so
            ' 12.5 becomes 12.
            If IsNumeric(hi._Vsebina) Then
                IxderoPosPrinter._sStevilka = _MyYear(Now.Date) & "D" & _sOBREnota & _Right("000000" & Trim(Str(CLng(hi._Vsebina))), 6)
            Else
                IxderoPosPrinter._sStevilka = hi._Vsebina
            End If
            Dim _dtNP As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select a.*, b.naziv1  from PREJEM a, stranke b where a.stranka=b.sifra and a.stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtNP)
            End Using
            If _dtNP.Rows.Count > 0 Then
                _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                _VAR("STRANKA", Me, _dtNP.Rows(0)("stranka"))
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = _dtNP.Rows(0)("NAZIV1")
                _VAR("DATUMdok", Me, _dtNP.Rows(0)("DATUM"))
                _VAR("VALUTA", Me, _dtNP.Rows(0)("VALUTA"))
                If JeNul(_dtNP.Rows(0)("DZNESEK"), 0) = 0 Or CDbl(JeNul(_dtNP.Rows(0)("ZNESEK"), 0) - JeNul(_dtNP.Rows(0)("DZNESEK"), 0)) > 0.5 Or CDbl(JeNul(_dtNP.Rows(0)("ZNESEK"), 0) - JeNul(_dtNP.Rows(0)("DZNESEK"), 0)) < -0.5 Then
                    _VAR("SUMZNESEK", Me, JeNul(_dtNP.Rows(0)("ZNESEK"), 0))
                Else
                    _VAR("SUMZNESEK", Me, _dtNP.Rows(0)("DZNESEK"))
                End If
                ' In numbers built here as _MyYear followed by the letter, position 5 holds the
                ' letter when the year part has four characters. A document number with D at that
                ' position locks the four header fields against editing. Any other number leaves
                ' them open.
                If Mid(IxderoPosPrinter._sStevilka, 5, 1) = "D" Then
                    _VrniHitext("STRANKA", Me)._Enabled = False
                    _VrniHitext("DATUMDOK", Me)._Enabled = False
                    _VrniHitext("VALUTA", Me)._Enabled = False
                    _VrniHitext("SUMZNESEK", Me)._Enabled = False
                Else
                    _VrniHitext("STRANKA", Me)._Enabled = True
                    _VrniHitext("DATUMDOK", Me)._Enabled = True
                    _VrniHitext("VALUTA", Me)._Enabled = True
                    _VrniHitext("SUMZNESEK", Me)._Enabled = True
                End If
            Else
                ' A number not found in PREJEM is looked up in obrokiplac_pr itself, using its own
                ' _PR header columns. Those fields stay editable so they can be filled in by hand.
                Dim _dtOPLR As New DataTable
                Using _dbPregled As New HDABase("P", 120)
                    _dbPregled._sSQL = "select a.*, b.naziv1  from obrokiplac_pr a, stranke b where a.stranka_PR=b.sifra and a.stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                    _dbPregled._FillDataTable(_dtOPLR)
                End Using
                If _dtOPLR.Rows.Count > 0 Then
                    _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                    _VAR("STRANKA", Me, _dtOPLR.Rows(0)("stranka_PR"))
                    _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = _dtOPLR.Rows(0)("NAZIV1")
                    _VAR("DATUMdok", Me, _dtOPLR.Rows(0)("DATUM_pr"))
                    _VAR("VALUTA", Me, _dtOPLR.Rows(0)("VALUTA_pr"))
                    _VAR("SUMZNESEK", Me, JeNul(_dtOPLR.Rows(0)("ZNESEK_PR"), 0))
                Else
                    _VAR("STEVILKA", Me, "")
                    _VAR("STRANKA", Me, "")
                    _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = ""
                    _VAR("DATUMdok", Me, "")
                    _VAR("VALUTA", Me, "")
                    _VAR("SUMZNESEK", Me, 0)
                End If
                ' Whether or not the obrokiplac_pr row was found, the header fields are enabled
                ' and focus moves to STRANKA.
                _VrniHitext("STRANKA", Me)._Enabled = True
                _VrniHitext("DATUMDOK", Me)._Enabled = True
                _VrniHitext("VALUTA", Me)._Enabled = True
                _VrniHitext("SUMZNESEK", Me)._Enabled = True
                _VrniHitext("STRANKA", Me).Focus()
            End If
            _dtNP.Dispose()
            _dtNP = Nothing
            Using _dbPregled As New HDABase("P", 120)
                ' Zero-amount rows are left out of this query. They add nothing to the sum and do
                ' not raise the next sequence number.
                _dbPregled._sSQL = "select sum(znesek), max(zaporedje) from obrokiplac_PR where stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "' and znesek<>0"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("PLZNESEK", Me, JeNul(_dbPregled._objDataReader(0), 0))
                    _VAR("ZAPOREDJE", Me, Val(JeNul(_dbPregled._objDataReader(1), 0)) + 1)
                End If
            End Using
            _VAR("RAZZNESEK", Me, _VAR("SUMZNESEK", Me) - _VAR("PLZNESEK", Me))
            _VAR("ZNESEK", Me, _VAR("RAZZNESEK", Me))
        Else If UCase(_sTabelaDic) = "OBROKIPLAC_PR" And hi._sDataField.ToUpper = "ZAPOREDJE" And hi._StaraVred <> hi._Vsebina Then
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select * FROM OBROKIPLAC_PR  where stevilka='" & Replace(_VAR("STEVILKA", Me), "'", "''") & "' AND ZAPOREDJE='" & Replace(hi._Vsebina, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("DATUM", Me, _dbPregled._objDataReader("DATUM"))
                    _VAR("ZNESEK", Me, _dbPregled._objDataReader("ZNESEK"))
                End If
            End Using
        Else If UCase(_sTabelaDic) = "HITRABLAGAJNA_VRSTICA" Then
            If hi._sDataField.ToUpper = "PRODCENA" Then
                ' The net and gross prices are derived from each other with PROCDAVKA. With 22, a
                ' PRODCENA of 100 gives a PRODCENAZDDV of 122, and a gross of 122 gives back a net
                ' of 100.
                _VAR("PRODCENAZDDV", Me, hi._Vsebina * (1 + _VAR("PROCDAVKA", Me) / 100))
            Else If hi._sDataField.ToUpper = "PRODCENAZDDV" Then
                _VAR("PRODCENA", Me, hi._Vsebina / (1 + _VAR("PROCDAVKA", Me) / 100))
            End If
        Else If UCase(_sTabelaDic) = "PREJEMEK" And hi._sDataField.ToUpper = "ZAPOBRE" And hi._StaraVred <> hi._Vsebina Then
            ' The number is _MyYear, then 000, then the padded entry. Val turns a non-numeric
            ' entry into 0, which gives sequence 000000.
            IxderoPosPrinter._sStevilka = _MyYear(Now.Date) & "000" & _Right("000000" & Trim(Str(CLng(Val(hi._Vsebina)))), 6)
            Dim _dtNP As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select *  from PREJEMEK where  stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtNP)
            End Using
            If _dtNP.Rows.Count > 0 Then
                _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                _VAR("STRANKA", Me, _dtNP.Rows(0)("stranka"))
                _VAR("DATUM", Me, _dtNP.Rows(0)("DATUM"))
                _VAR("RACUN", Me, _dtNP.Rows(0)("RACUN").ToString)
                _VAR("OPOMBA", Me, _dtNP.Rows(0)("OPOMBA").ToString)
                _VAR("ZNESEKGOT", Me, JeNul(_dtNP.Rows(0)("ZNESEKGOT"), 0))
                _VAR("ZNESEKKARTIC", Me, _dtNP.Rows(0)("ZNESEKKARTIC"))
                _VAR("NACINPLAC", Me, _dtNP.Rows(0)("NACINPLAC").ToString)
            Else
                ' An unknown number is still kept in STEVILKA, with empty defaults and today's
                ' date, so a new record can be entered under it.
                _VAR("STEVILKA", Me, IxderoPosPrinter._sStevilka)
                _VAR("STRANKA", Me, "")
                _VrniHitext("STRANKA", Me)._ulblOpisSifre.Text = ""
                _VAR("DATUM", Me, Now.Date)
                _VAR("RACUN", Me, "")
                _VAR("OPOMBA", Me, "")
                _VAR("ZNESEKGOT", Me, 0)
                _VAR("ZNESEKKARTIC", Me, 0)
                _VAR("NACINPLAC", Me, "")
            End If
            _dtNP.Dispose()
            _dtNP = Nothing
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "select sum(znesek), max(zaporedje) from obrokiplac where stevilka='" & Replace(IxderoPosPrinter._sStevilka, "'", "''") & "'"
                _dbPregled._FillDataReader()
                If _dbPregled._objDataReader.HasRows Then
                    _dbPregled._objDataReader.Read()
                    _VAR("PLZNESEK", Me, JeNul(_dbPregled._objDataReader(0), 0))
                    _VAR("ZAPOREDJE", Me, Val(JeNul(_dbPregled._objDataReader(1), 0)) + 1)
                End If
            End Using
            ' SUMZNESEK is not loaded in this branch. The difference therefore uses the SUMZNESEK
            ' value the form already holds.
            _VAR("RAZZNESEK", Me, _VAR("SUMZNESEK", Me) - _VAR("PLZNESEK", Me))
            _VAR("ZNESEK", Me, _VAR("RAZZNESEK", Me))
        Else If UCase(_sTabelaDic) = "NALOG" Then
            If hi._sDataField.ToUpper = "SKLAD1" Or hi._sDataField.ToUpper = "ZAHKOLICINA" Then
                If hi._StaraVred <> hi._Vsebina Then
                    If AppVars._VARGLOB("UPORABASARZ", "L", Nothing) Then
                    End If
                    Dim _sSkladTip As String = ""
                    Using _db As New HDABase("P", 120)
                        ' The warehouse type is read first because the stock function needs it. An
                        ' unknown warehouse leaves the type empty.
                        _db._sSQL = "SELECT TIP FROM SKLAD WHERE SIFRA='" & Replace(_VAR("SKLAD1", Me), "'", "''") & "'"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _sSkladTip = _db._objDataReader(0).ToString
                        End If
                    End Using
                    Using _db As New HDABase("P", 120)
                        ' The stock function receives the item, the warehouse type, the form date,
                        ' 0 when the global NERAZRAC flag is false or 1 when it is true, and
                        ' SKLAD1 twice. Its result goes to ZALOGA, with 0 when no row comes back.
                        _db._sSQL = "select dbo._fnVrniZalogoSifre('" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "','" & Replace(_sSkladTip, "'", "''") & "'," & _PretvoriV_SQLDatum(_VAR("datum", Me)) & "," & IIf(Not CBool(AppVars._VARGLOB("NERAZRAC", "L", Nothing)), 0, 1) & ",'" & Replace(_VAR("SKLAD1", Me), "'", "''") & "','" & Replace(_VAR("SKLAD1", Me), "'", "''") & "')"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("ZALOGA", Me, JeNul(_db._objDataReader(0), 0))
                        Else
                            _VAR("ZALOGA", Me, 0)
                        End If
                    End Using
                    ' RAZLIKA is stock minus the requested quantity. 50 in stock with 20 requested
                    ' gives 30, and a negative value means more is requested than is held.
                    _VAR("RAZLIKA", Me, _VAR("ZALOGA", Me) - _VAR("ZAHKOLICINA", Me))
                    Using _db As New HDABase("P", 120)
                        ' The second call passes empty warehouse arguments. Its result goes to
                        ' ZALOGACELA instead of ZALOGA.
                        _db._sSQL = "select dbo._fnVrniZalogoSifre('" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "','" & Replace(_sSkladTip, "'", "''") & "'," & _PretvoriV_SQLDatum(_VAR("datum", Me)) & "," & IIf(Not CBool(AppVars._VARGLOB("NERAZRAC", "L", Nothing)), 0, 1) & ",'','')"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("ZALOGACELA", Me, JeNul(_db._objDataReader(0), 0))
                        Else
                            _VAR("ZALOGACELA", Me, 0)
                        End If
                    End Using
                End If
            Else If hi._sDataField.ToUpper = "SIFRABLAGA" Then
                If hi._StaraVred <> hi._Vsebina Then
                    If AppVars._VARGLOB("UPORABASARZ", "L", Nothing) Then
                    End If
                    Dim _sMe As String = ""
                    Using _db As New HDABase("P", 120)
                        ' The me column fills OPISENOTA. The skladisce column is kept in _sMe and
                        ' becomes the SKLAD1 field, which the stock queries below read.
                        _db._sSQL = "SELECT me, skladisce FROM blago WHERE SIFRABLAGA='" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "'"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("OPISENOTA", Me, _db._objDataReader(0).ToString)
                            _sMe = _db._objDataReader(1).ToString
                        Else
                            _VAR("OPISENOTA", Me, "")
                        End If
                    End Using
                    ' SKLAD1 is overwritten even when the item is missing. In that case it becomes
                    ' empty, and the stock lookups run with no warehouse.
                    _VAR("sklad1", Me, _sMe)
                    Dim _sSkladTip As String = ""
                    Using _db As New HDABase("P", 120)
                        _db._sSQL = "SELECT TIP FROM SKLAD WHERE SIFRA='" & Replace(_VAR("SKLAD1", Me), "'", "''") & "'"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _sSkladTip = _db._objDataReader(0).ToString
                        End If
                    End Using
                    Using _db As New HDABase("P", 120)
                        _db._sSQL = "select dbo._fnVrniZalogoSifre('" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "','" & Replace(_sSkladTip, "'", "''") & "'," & _PretvoriV_SQLDatum(_VAR("datum", Me)) & "," & IIf(Not CBool(AppVars._VARGLOB("NERAZRAC", "L", Nothing)), 0, 1) & ",'" & Replace(_VAR("SKLAD1", Me), "'", "''") & "','" & Replace(_VAR("SKLAD1", Me), "'", "''") & "')"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("ZALOGA", Me, JeNul(_db._objDataReader(0), 0))
                        Else
                            _VAR("ZALOGA", Me, 0)
                        End If
                    End Using
                    _VAR("RAZLIKA", Me, _VAR("ZALOGA", Me) - _VAR("ZAHKOLICINA", Me))
                    Using _db As New HDABase("P", 120)
                        _db._sSQL = "select dbo._fnVrniZalogoSifre('" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "','" & Replace(_sSkladTip, "'", "''") & "'," & _PretvoriV_SQLDatum(_VAR("datum", Me)) & "," & IIf(Not CBool(AppVars._VARGLOB("NERAZRAC", "L", Nothing)), 0, 1) & ",'','')"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("ZALOGACELA", Me, JeNul(_db._objDataReader(0), 0))
                        Else
                            _VAR("ZALOGACELA", Me, 0)
                        End If
                    End Using
                    Using _db As New HDABase("P", 120)
                        ' ZALOGAt is the sum of ZALOGACELA over all BLAGOloc rows for the item. It
                        ' is shown next to the function results computed above.
                        _db._sSQL = "SELECT SUM(ZALOGACELA) FROM BLAGOloc WHERE SIFRABLAGAL='" & Replace(_VAR("SIFRABLAGA", Me), "'", "''") & "'"
                        _db._FillDataReader()
                        If _db._objDataReader.HasRows Then
                            _db._objDataReader.Read()
                            _VAR("ZALOGAt", Me, JeNul(_db._objDataReader(0), 0))
                        Else
                            _VAR("ZALOGAt", 0)
                        End If
                    End Using
                End If
            Else If hi._sDataField.ToUpper = "A.OBRENOTA='<<OBRENOTA>>'" Then
                ' The value entered for the unit code is passed to both range fields as their
                ' _sRTZamenjava1, so both ends of the number range use the same unit.
                _VrniHitext("a.zapobre>=<<stevilka>>", Me)._sRTZamenjava1 = hi._Vsebina.ToString
                _VrniHitext("a.zapobre<=<<stevilka>>", Me)._sRTZamenjava1 = hi._Vsebina.ToString
            End If
        Else If hi._sDataField.ToUpper = "A.OBRENOTA='<<OBRENOTA>>'" Then
            ' Outside NALOG the same unit code is passed on to both range fields, regardless of
            ' table.
            _VrniHitext("a.zapobre>=<<stevilka>>", Me)._sRTZamenjava1 = hi._Vsebina.ToString
            _VrniHitext("a.zapobre<=<<stevilka>>", Me)._sRTZamenjava1 = hi._Vsebina.ToString
        Else If UCase(_sTabelaDic) = "IZRACUN_CENE" Then
            ' And binds tighter than Or, so SIFRABLAGA enters even when unchanged, while KODA
            ' enters only when its value changed. Validating any other field recalculates the
            ' price from the working fields.
            If hi._sDataField.ToUpper = "SIFRABLAGA" Or hi._sDataField.ToUpper = "KODA" And hi._Vsebina <> hi._StaraVred Then
                Dim _dt As New DataTable
                Using _db As New HDABase("P", 120)
                    If Not hi._objSifDT Is Nothing Then
                        ' When the KODA lookup table already holds a row, the item is fetched by
                        ' the sifrablaga of its first row. Otherwise the typed value is matched
                        ' against sifrablaga or koda, depending on the field.
                        hi._objSifDT.AcceptChanges()
                        If hi._objSifDT.Rows.Count > 0 And hi._sDataField.ToUpper = "KODA" Then
                            _db._sSQL = "select cenik1,koda,sifrablaga, znabcena, dobavitelj  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where sifrablaga='" & Replace(hi._objSifDT.Rows(0)("sifrablaga").ToString, "'", "''") & "'"
                        Else
                            If hi._sDataField.ToUpper = "SIFRABLAGA" Then
                                _db._sSQL = "select cenik1, koda,sifrablaga,znabcena, dobavitelj  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where sifrablaga='" & Replace(hi._Vsebina, "'", "''") & "'"
                            Else
                                _db._sSQL = "select cenik1,koda,sifrablaga, znabcena, dobavitelj  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where koda='" & Replace(hi._Vsebina, "'", "''") & "'"
                            End If
                        End If
                    Else
                        If hi._sDataField.ToUpper = "SIFRABLAGA" Then
                            _db._sSQL = "select cenik1,koda,sifrablaga, znabcena, dobavitelj  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where sifrablaga='" & Replace(hi._Vsebina, "'", "''") & "'"
                        Else
                            _db._sSQL = "select cenik1,koda,sifrablaga,  znabcena, dobavitelj  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where koda='" & Replace(hi._Vsebina, "'", "''") & "'"
                        End If
                    End If
                    _db._FillDataTable(_dt)
                End Using
                If _dt.Rows.Count > 0 Then
                    _VAR("koda", Me, _dt.Rows(0)("koda"))
                    _VAR("dobavitelj", Me, _dt.Rows(0)("dobavitelj"))
                    _VAR("sifrablaga", Me, _dt.Rows(0)("sifrablaga"))
                    _VAR("Znabcena", Me, _dt.Rows(0)("znabcena"))
                    _VAR("zprodcena", Me, _dt.Rows(0)("CENIK1"))
                    ' Gross prices are the list price times 1.2, and the discount steps are 5, 10,
                    ' 15 and 20 percent. CENIK1 10 gives zprodcenazddv 12, prodcena5 9.5 and
                    ' prodcenazddv5 11.4.
                    _VAR("zprodcenazddv", Me, _dt.Rows(0)("CENIK1") * 1.2)
                    _VAR("prodcena5", Me, _dt.Rows(0)("CENIK1") * 0.95)
                    _VAR("prodcenazddv5", Me, _dt.Rows(0)("CENIK1") * 0.95 * 1.2)
                    _VAR("prodcena10", Me, _dt.Rows(0)("CENIK1") * 0.9)
                    _VAR("prodcenazddv10", Me, _dt.Rows(0)("CENIK1") * 0.9 * 1.2)
                    _VAR("prodcena15", Me, _dt.Rows(0)("CENIK1") * 0.85)
                    _VAR("prodcenazddv15", Me, _dt.Rows(0)("CENIK1") * 0.85 * 1.2)
                    _VAR("prodcena20", Me, _dt.Rows(0)("CENIK1") * 0.8)
                    _VAR("prodcenazddv20", Me, _dt.Rows(0)("CENIK1") * 0.8 * 1.2)

                Else
                    ' With no item found, the prices are zeroed, but koda, dobavitelj and
                    ' sifrablaga keep what the user typed.
                    _VAR("Znabcena", Me, 0)
                    _VAR("zprodcena", Me, 0)
                    _VAR("zprodcenazddv", Me, 0.0)
                    _VAR("prodcena5", Me, 0)
                    _VAR("prodcenazddv5", Me, 0)
                    _VAR("prodcena10", Me, 0)
                    _VAR("prodcenazddv10", Me, 0)
                    _VAR("prodcena15", Me, 0)
                    _VAR("prodcenazddv15", Me, 0)
                    _VAR("prodcena20", Me, 0)
                    _VAR("prodcenazddv20", Me, 0)
                End If

                ' The margin is measured against the purchase price: (zprodcena − Znabcena) /
                ' Znabcena × 100. 10 against 8 gives 25. A zero purchase price gives 0 instead of
                ' a division by zero.
                If _VAR("Znabcena", Me) <> 0 Then
                    _VAR("zMARZA", Me, ((_VAR("zprodcena", Me) - _VAR("Znabcena", Me)) / _VAR("Znabcena", Me)) * 100)
                Else
                    _VAR("zMARZA", Me, 0)
                End If
                ' A newly chosen item resets the working price inputs to 0, so an earlier
                ' calculation does not carry over.
                _VAR("nabcena", Me, 0)
                _VAR("popust1", Me, 0)
                _VAR("popust2", Me, 0)
                _VAR("dvigcene", Me, 0)
                _VAR("prodcena", Me, 0)
                _VAR("prodcenazddv", Me, 0)
            Else
                ' The working price applies both discounts and then the markup. nabcena 100 with
                ' popust1 10, popust2 5 and dvigcene 20 gives 100 × 0.9 × 0.95 × 1.2 = 102.6, and
                ' the gross price is 123.12.
                _VAR("prodcena", Me, _VAR("nabcena", Me) * (1 - _VAR("popust1", Me) / 100) * (1 - _VAR("popust2", Me) / 100) * (1 + _VAR("dvigcene", Me) / 100))
                _VAR("prodcenazddv", Me, _VAR("nabcena", Me) * (1 - _VAR("popust1", Me) / 100) * (1 - _VAR("popust2", Me) / 100) * (1 + _VAR("dvigcene", Me) / 100) * 1.2) 'od 1. 3. 2010 dalje 20% ddv

            End If
            ' MARZA always compares the current prodcena with the purchase price of the loaded
            ' item, after either path above. A zero purchase price gives 0.
            If _VAR("Znabcena", Me) <> 0 Then
                _VAR("MARZA", Me, ((_VAR("prodcena", Me) - _VAR("Znabcena", Me)) / _VAR("Znabcena", Me)) * 100)
            Else
                _VAR("MARZA", Me, 0)
            End If
            Exit Sub

        Else If hi._sDataField.ToUpper = "SERIJSKA" Then
            ' No table is checked, so a field named SERIJSKA takes this branch on every form that
            ' reaches it.
            Dim _dtSerijska As New DataTable
            Using _dbPregled As New HDABase("P", 120)
                _dbPregled._sSQL = "SELECT * FROM SERIJA WHERE SERIJSKA='" & Replace(hi._Vsebina, "'", "''") & "'"
                _dbPregled._FillDataTable(_dtSerijska)
            End Using
            If _dtSerijska.Rows.Count > 0 Then
                Dim _dr As DataRow
                _dr = _dtSerijska.Rows(0)
                ' On a D document, a number that is already registered and has been changed is
                ' refused. The field is cleared and focus returns to it.
                If _sOznakaDok = "D" Then
                    If _VrniHitext("serijska", Me)._StaraVred <> _VrniHitext("serijska", Me)._Vsebina Then
                        ' The receipt is shown as the numeric value of its last six characters, so
                        ' a prejem ending 000123 appears as 123.
                        _MojMsg(Prevodi._Prevedi("Serijska številka že obstaja na prejemu: ") & Val(_Right(_dr("prejem"), 6)) & Prevodi._Prevedi(" PODVAJANJE NI DOVOLJENO!"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        _VAR("SERIJSKA", Me, "")
                        _VrniHitext("serijska", Me).Focus()
                        Exit Sub
                    End If
                End If
                ' InStr is non-zero when _sOznakaDok is one of H, G, N or A. InStr also returns 1
                ' for an empty string, so a blank type passes this test as well.
                If InStr("HGNA", _sOznakaDok) <> 0 Then
                    ' A serial number registered under another item is reported and the method
                    ' exits. Validation is not cancelled and the entry is not cleared.
                    If _dr("sifrablaga") <> _VAR("sifrablaga", Me) Then
                        _MojMsg(Prevodi._Prevedi("Serijska številka pripada šifri blaga: ") & _dr("sifrablaga") & "! ", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                    ' A serial number already on an invoice or delivery note is reported and not
                    ' copied.
                    If _dr("RACUN").ToString <> "" Or _dr("DOBAVNICA").ToString <> "" Then
                        _MojMsg(Prevodi._Prevedi("Serijska številka je že prodana na (DOB./RAČ.): ") & _dr("dobavnica").ToString & " / " & _dr("RACUN").ToString, "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                    ' Only a free serial number that matches the item copies its serijska,
                    ' garancija and PREJEM into the form.
                    _VAR("serijska", Me, _dr("serijska"))
                    _VAR("garancija", Me, _dr("garancija"))
                    _VAR("PREJEM", Me, _dr("PREJEM"))
                End If
            Else
                ' An unknown serial number is cleared and refocused only for types H, G, I, N and
                ' A. The list here also includes I, and other types accept it unchecked.
                If InStr("HGINA", _sOznakaDok) <> 0 Then
                    _MojMsg(Prevodi._Prevedi("Serijska številka se nima prejema!"), "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    _VAR("SERIJSKA", Me, "")
                    _VrniHitext("SERIJSKA", Me).Focus()
                End If
            End If
        Else If hi._sDataField.ToUpper = "SIFRA" And _sTabelaDic = "NALEPKE" Then

            Dim _dt As New DataTable
            Using _db As New HDABase("P", 120)
                ' The item is matched by the typed code. NAZIV, KODA and ZALOGACELA are filled
                ' only when it exists, otherwise they keep their previous values.
                _db._sSQL = "select cenik1,koda,sifrablaga, znabcena, NAZIV, ZALOGACELA  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where sifrablaga='" & Replace(hi._Vsebina, "'", "''") & "'"
                _db._FillDataTable(_dt)
            End Using
            If _dt.Rows.Count > 0 Then
                _VAR("NAZIV", Me, _dt.Rows(0)("NAZIV").ToString)
                _VAR("KODA", Me, _dt.Rows(0)("KODA").ToString)
                _VAR("ZALOGACELA", Me, JeNul(_dt.Rows(0)("ZALOGACELA"), 0))
            End If
            _dt.Dispose()
            _dt = Nothing
        Else If hi._sDataField.ToUpper = "KODA" And _sTabelaDic = "NALEPKE" Then
            Dim _dt As New DataTable
            Using _db As New HDABase("P", 120)
                ' This query compares the label text of the KODA field with sifrablaga. It then
                ' fills NAZIV, KODA and the item code in SIFRA from the row found.
                _db._sSQL = "select cenik1,koda,sifrablaga, znabcena, NAZIV  from blago a left join blagoloc b on a.sifrablaga=b.sifrablagal  where sifrablaga='" & Replace(hi._ulblOpisSifre.Text, "'", "''") & "'"
                _db._FillDataTable(_dt)
            End Using
            If _dt.Rows.Count > 0 Then
                _VAR("NAZIV", Me, _dt.Rows(0)("NAZIV").ToString)
                _VAR("KODA", Me, _dt.Rows(0)("KODA").ToString)
                _VAR("SIFRA", Me, _dt.Rows(0)("SIFRABLAGA").ToString)
            End If
            _dt.Dispose()
            _dt = Nothing
        Else If hi._sDataField.ToUpper = "PODSIFRA" And _sTabelaDic = "NORMATIV" Then
            Dim _dt As New DataTable

            Using _db As New HDABase("P", 120)
                ' ENOTAN receives the ME value of the entered item, or an empty string when the
                ' item is unknown.
                _db._sSQL = "select ME  from blago a where sifrablaga='" & Replace(hi._Vsebina, "'", "''") & "'"
                _db._FillDataReader()
                If _db._objDataReader.HasRows Then
                    _db._objDataReader.Read()
                    _VAR("ENOTAN", Me, _db._objDataReader(0).ToString)
                Else
                    _VAR("ENOTAN", Me, "")
                End If
            End Using
        Else If _sTabelaDic = "RAZREZBLAGA" Then
            If hi._sDataField.ToUpper = "SIFRABLAGA" Then

            Else If hi._sDataField.ToUpper = "RAZ1LUKNJA" Then
                ' The code to be built is SIFRA1 & SIFRA2 & " " & SIFRA3 & " " & the entry, and it
                ' must not exceed 30 characters. With 2 + 2 + 1 + 10 + 1 characters already and an
                ' entry of 15, the total is 31, and validation is cancelled.
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ2LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ3LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ4LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ5LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ6LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "RAZ7LUKNJA" Then
                If Len(_VAR("SIFRA1", Me) & _VAR("SIFRA2", Me) & " " & _VAR("SIFRA3", Me) & " " & hi._Vsebina) > 30 Then
                    _MojMsg("Skupna dolžina šifre je več kot 30 znakov!", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    e.Cancel = True
                    Exit Sub
                End If
            Else If hi._sDataField.ToUpper = "SIFRA1" Then
            Else If _sTabelaDic = "RAZREZBLAGA" And hi._sDataField.ToUpper = "SIFRA2" Then
            Else If _sTabelaDic = "RAZREZBLAGA" And hi._sDataField.ToUpper = "SIFRA3" Then
            End If
        Else If _sTabelaDic = "PRENOSDOKMIT" Then
            ' STVALUTA and VALUTA follow each other through DATUM. A DATUM with STVALUTA 30 gives
            ' a VALUTA 30 days later, a changed DATUM moves VALUTA by the same offset, and a
            ' VALUTA 45 days after DATUM sets STVALUTA to 45.
            If hi._sDataField.ToUpper = "STVALUTA" Then _VAR("VALUTA", Me, CDate(_VAR("DATUM", Me)).AddDays(hi._Vsebina)) Else If hi._sDataField.ToUpper = "DATUM" Then _VAR("VALUTA", Me, CDate(hi._Vsebina).AddDays(_VAR("STVALUTA", Me))) Else If hi._sDataField.ToUpper = "VALUTA" Then _VAR("STVALUTA", Me, DateDiff(DateInterval.Day, _VAR("DATUM", Me), hi._Vsebina))
        End If

    End Sub


End Class
