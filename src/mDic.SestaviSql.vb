Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module mDic
    ''' <summary>
    ''' Reads the first row of _sDicTabela whose tip equals _sTip, and whose ZAPST equals _nZapst
    ''' when that is not 0. It builds a SQL statement from the row's c_select template, c_where
    ''' condition and c_orderby tail. With _objFrm given, _Skupni_pogoj rewrites the template,
    ''' condition, order and group parts from the form's controls; without it, the stored condition
    ''' goes in directly. With no matching row the result is ""; after a logged exception it is
    ''' whatever _sSql held at that moment.
    ''' </summary>
    Public Function _Sestavi_sql(ByVal _sDicTabela As String, ByVal _sTip As String, Optional ByVal _objFrm As System.Windows.Forms.Form = Nothing, Optional ByVal _nZapst As Int32 = 0) As String
        Dim _sPogoj As String
        Dim _sZacetnoTrim As String
        Dim _sGroupBy As String
        Dim _sOrderBy As String
        Dim _sVmesni As String
        Dim _sSql As String
        Try
            Using _objDataModul = New HDABase("D", 120)
                If _nZapst = 0 Then
                    ' Quotes in _sTip are doubled so the value stays one string literal, while
                    ' _sDicTabela goes into the text as given. The aliases TAB_pogoj and
                    ' c_order_group are the names the columns are read by below.
                    _objDataModul._sSQL = "select c_select, c_where as TAB_pogoj, c_orderby as c_order_group from " & _sDicTabela & " where tip='" & Replace(_sTip, "'", "''") & "'"
                Else
                    _objDataModul._sSQL = "select c_select, c_where as TAB_pogoj, c_orderby as c_order_group from " & _sDicTabela & " where tip='" & Replace(_sTip, "'", "''") & "' AND ZAPST=" & _nZapst
                End If
                ' Every part starts empty, so when no row matches the function returns "" rather
                ' than Nothing.
                _sVmesni = "" : _sZacetnoTrim = "" : _sGroupBy = "" : _sOrderBy = "" : _sSql = ""
                _objDataModul._FillDataReader()
                If _objDataModul._objDataReader.HasRows Then
                    ' Only the first matching row is read; any further rows with the same tip are
                    ' ignored.
                    _objDataModul._objDataReader.Read()
                    _sZacetnoTrim = _objDataModul._objDataReader("C_SELECT").ToString()
                    ' A DBNull column becomes "" through ToString, so a missing condition is
                    ' treated like an empty one.
                    _sPogoj = _objDataModul._objDataReader("TAB_POGOJ").ToString()

                    If Not _sPogoj.ToString() = "" Then
                        If Not Trim(_sZacetnoTrim) = "" And _objFrm Is Nothing Then
                            ' Without a form, the stored condition is joined straight onto the
                            ' template, with <<vrednost>> taken from _sSifraIzpisa and c_orderby
                            ' after it; the condition is non-empty here, so the IIf always gives "
                            ' and ". Example: "select * from T", "a=<<vrednost>>", "5" and "order
                            ' by a" give "select * from T WHERE 1=1  and a=5 order by a".
                            _sZacetnoTrim = Trim(_sZacetnoTrim) & " WHERE 1=1 " & IIf(Not _objDataModul._objDataReader("TAB_POGOJ").ToString() = "", " and ", "") & Replace(_objDataModul._objDataReader("TAB_POGOJ").ToString().Trim(), "<<vrednost>>", _sSifraIzpisa) & " " & _objDataModul._objDataReader("C_ORDER_GROUP").ToString().Trim()
                            If Not InStr(_sZacetnoTrim, "<<uporabnik>>") = 0 Then
                                ' Only the lower-case spelling is replaced at this point; the
                                ' upper-case one is handled near the end.
                                _sZacetnoTrim = Replace(Trim(_sZacetnoTrim), "<<uporabnik>>", _gsUporabnik)
                            End If
                        ElseIf Not _objFrm Is Nothing And Not Trim(_sZacetnoTrim) = "" Then
                            If Not InStr(_sZacetnoTrim, "<<uporabnik>>") = 0 Then
                                _sZacetnoTrim = Replace(Trim(_sZacetnoTrim), "<<uporabnik>>", _gsUporabnik)
                            End If
                            ' The user name goes in first. _Skupni_pogoj then takes the template,
                            ' condition, order and group ByRef and may rewrite all four, its
                            ' having text landing in _sGroupBy.
                            _Skupni_pogoj(_objFrm, _sZacetnoTrim, _sPogoj, _sOrderBy, _sGroupBy)
                        End If
                    Else
                        If Not _sZacetnoTrim.Trim() = "" And _objFrm Is Nothing Then
                        ElseIf Not _sZacetnoTrim.Trim() = "" And Not _objFrm Is Nothing Then
                            ' With a form, _Skupni_pogoj still runs when c_where is empty, so the
                            ' form's controls can build a condition from nothing.
                            _Skupni_pogoj(_objFrm, _sZacetnoTrim, _sPogoj, _sOrderBy, _sGroupBy)
                        Else
                        End If
                    End If

                    ' A template with <<pogoj>> takes the condition at that marker instead of at
                    ' the end.
                    If Not InStr(1, _sZacetnoTrim, "<<pogoj>>") = 0 Then
                        _sZacetnoTrim = Replace(_sZacetnoTrim, "<<pogoj>>", _sPogoj)
                        If Not InStr(1, _sZacetnoTrim, "<<Wpogoj>>") = 0 Then
                            ' The test ignores case, but each Replace is case-sensitive and
                            ' removes that spelling everywhere in the condition, not only at its
                            ' start. " WHERE a=1" passes the second test and becomes " a=1";
                            ' <<pogoj>> was filled before this, so it keeps the WHERE.
                            If InStr(1, Trim(_sPogoj), "where", CompareMethod.Text) = 1 Then
                                _sPogoj = Replace(_sPogoj, "where", "")
                            End If
                            If InStr(1, Trim(_sPogoj), "WHERE", CompareMethod.Text) = 1 Then
                                _sPogoj = Replace(_sPogoj, "WHERE", "")
                            End If
                            _sZacetnoTrim = Replace(_sZacetnoTrim, "<<Wpogoj>>", _sPogoj)
                        End If

                        ' An order from the form wins unless c_orderby, trimmed and in any case,
                        ' is exactly <<BREZORDER>>. Otherwise c_orderby is appended, and the
                        ' marker is stripped further down.
                        If Not Trim(_sOrderBy) = "" And Not _objDataModul._objDataReader("C_ORDER_GROUP").ToString().Trim().ToUpper() = "<<BREZORDER>>" Then
                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & _sOrderBy
                        Else
                            _sSql = _sZacetnoTrim & " " & _sGroupBy.Trim() & " " & _objDataModul._objDataReader("C_ORDER_GROUP").ToString().Trim()
                        End If
                    Else
                        '-->kjer je uporabljen <WPogoj>, skupaj s pogojem
                        If Not InStr(1, _sZacetnoTrim, "<<Wpogoj>>") = 0 Then
                            ' The condition sits inside the template's own WHERE, so it gets a
                            ' leading " and " unless it already starts with AND in any case: "a=1"
                            ' becomes " and a=1", while "AND a=1" stays as it is.
                            If Not Trim(_sPogoj) = "" And Not Mid(Trim(_sPogoj.ToUpper), 1, 3) = "AND" Then
                                _sPogoj = " and " & _sPogoj
                            End If
                            _sZacetnoTrim = Replace(_sZacetnoTrim, "<<Wpogoj>>", _sPogoj)
                            If Not Trim(_sOrderBy) = "" And Not UCase(Trim(JeNul(_objDataModul._objDataReader("C_ORDER_GROUP"), ""))) = "<<BREZORDER>>" Then
                                'ce je vpisan v skupnem pogoju se nad ORDER pogoj potem ORDER ne vzame vec v stevko
                                If InStr(UCase(_sOrderBy), "ORDER") = 0 And InStr(UCase(_sZacetnoTrim), "ORDER") = 0 Then
                                    ' ORDER BY is added only when neither the form's order nor the
                                    ' template already contains the word ORDER.
                                    _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " ORDER BY" & _sOrderBy
                                Else
                                    _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & _sOrderBy
                                End If

                            Else
                                ' Without a form order, the markers pick the tail. Both
                                ' <<BREZORDER>> and <<BREZHAVING>> keep the template alone,
                                ' <<BREZORDER>> alone adds the group part, <<BREZHAVING>> alone
                                ' adds c_orderby, and neither adds both.
                                If Not InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZORDER>>") = 0 And Not InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZHAVING>>") = 0 Then
                                    _sSql = _sZacetnoTrim
                                Else
                                    If Not InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZORDER>>") = 0 And InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZHAVING>>") = 0 Then
                                        _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy)
                                    Else
                                        If InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZORDER>>") = 0 And Not InStr(UCase(Trim(_sZacetnoTrim)), "<<BREZHAVING>>") = 0 Then
                                            _sSql = _sZacetnoTrim & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                        Else
                                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                        End If
                                    End If
                                End If
                            End If

                        Else

                            ' With <<brezpogoja>> in the template or the condition, the Else
                            ' branch below leaves the condition out altogether.
                            If InStr(1, _sZacetnoTrim, "<<brezpogoja>>") = 0 And InStr(1, _sPogoj, "<<brezpogoja>>") = 0 Then
                                ' Each branch of this chain tests whether a form was given and
                                ' whether the template and condition already hold WHERE, ORDER or
                                ' GROUP, ignoring case. Only the first branch that matches changes
                                ' anything.
                                If Not Trim(_sPogoj) = "" And _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 And InStr(1, UCase(_sPogoj), "WHERE") = 0 Then
                                    If Not Trim(_sOrderBy) = "" And Not UCase(Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())) = "<<BREZORDER>>" Then
                                        _sSql = _sZacetnoTrim & " where " & Trim(_sPogoj) & " " & Trim(_sGroupBy) & " " & _sOrderBy
                                    Else
                                        ' Example: template "select * from T", condition "a=1",
                                        ' empty group and c_orderby "order by a" give "select *
                                        ' from T where a=1 order by a".
                                        _sZacetnoTrim = _sZacetnoTrim & " where " & Trim(_sPogoj) & " " & Trim(_sGroupBy & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString()))
                                    End If
                                Else
                                    ' The template already carries ORDER or GROUP but no WHERE, so
                                    ' " where" with the condition and the group part follows that
                                    ' text.
                                    If Not Trim(_sPogoj) = "" And _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And (Not InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 Or Not InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0) Then
                                        _sZacetnoTrim = _sZacetnoTrim & " where " & Trim(_sPogoj) & " " & Trim(_sGroupBy)
                                    Else
                                        ' The template has its own WHERE, so the condition is not
                                        ' added again; only the group part and an order follow,
                                        ' the form's if set, otherwise c_orderby.
                                        If Not Trim(_sPogoj) = "" And _objFrm Is Nothing And Not InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 Then
                                            If Not Trim(_sOrderBy) = "" Then
                                                _sZacetnoTrim = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & _sOrderBy
                                            Else
                                                _sZacetnoTrim = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                            End If
                                        Else
                                            If Not Trim(_sPogoj) = "" And _objFrm Is Nothing And Not InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And (Not InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 Or Not InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0) Then
                                                _sZacetnoTrim = _sZacetnoTrim & " " & Trim(_sGroupBy)
                                            Else
                                                ' If the template already has a WHERE, the next
                                                ' branch appends the condition after two spaces, so
                                                ' the condition text must bring its own joining and.
                                                If Not Trim(_sPogoj) = "" And Not _objFrm Is Nothing And (InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And InStr(1, UCase(_sPogoj), "WHERE") = 0) Then
                                                    _sZacetnoTrim = _sZacetnoTrim & " WHERE " & Trim(_sPogoj)
                                                Else
                                                    If Not Trim(_sPogoj) = "" And Not _objFrm Is Nothing And Not InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And InStr(1, UCase(_sPogoj), "WHERE") = 0 And InStr(1, _sZacetnoTrim, "<<brezpogoja>>") = 0 Then
                                                        _sZacetnoTrim = _sZacetnoTrim & "  " & Trim(_sPogoj)
                                                    Else
                                                        If Not Trim(_sPogoj) = "" And Not _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And Not InStr(1, UCase(_sPogoj), "WHERE") = 0 Then
                                                            _sZacetnoTrim = _sZacetnoTrim & "  " & Trim(_sPogoj)
                                                        Else
                                                            If Not Trim(_sPogoj) = "" And _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "WHERE") = 0 And Not InStr(1, UCase(_sPogoj), "WHERE") = 0 Then
                                                                _sZacetnoTrim = _sZacetnoTrim & "  " & Trim(_sPogoj)
                                                            Else
                                                                ' Remaining cases, such as an empty condition, only
                                                                ' add the group part and an order, and only when the
                                                                ' template has neither ORDER nor GROUP.
                                                                If Not Trim(_sZacetnoTrim) = "" And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 And Not _sZacetnoTrim = "" Then
                                                                    If Not Trim(_sOrderBy) = "" And Not UCase(Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())) = "<<BREZORDER>>" Then
                                                                        _sZacetnoTrim = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & _sOrderBy
                                                                    Else
                                                                        _sZacetnoTrim = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                ' Here, with a form and no ORDER or GROUP in the template yet, the
                                ' order is added. In every other case, including every call
                                ' without a form, _sSql becomes _sZacetnoTrim as built above.
                                If Not _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 Then    'pri tiskih ni pogojev
                                    ' VB And binds tighter than Or, so this reads (form order set
                                    ' and c_orderby not <<BREZORDER>>) or c_orderby empty.
                                    If Not Trim(_sOrderBy) = "" And Not UCase(Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())) = "<<BREZORDER>>" Or _objDataModul._objDataReader("C_ORDER_GROUP").ToString() = "" Then
                                        ' Example: a form order of "a" with an empty c_orderby
                                        ' gives "... ORDER BY a".
                                        If InStr(UCase(_sOrderBy), "ORDER") = 0 And Not Trim(_sOrderBy) = "" And _objDataModul._objDataReader("C_ORDER_GROUP").ToString() = "" Then
                                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " ORDER BY " & _sOrderBy
                                        Else
                                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & _sOrderBy
                                        End If
                                    Else
                                        _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                    End If
                                Else
                                    _sSql = _sZacetnoTrim
                                End If
                            Else
                                ' In this branch _sPogoj is never appended; it is only tested for
                                ' <<BREZHAVING>>.
                                _sZacetnoTrim = Replace(_sZacetnoTrim, "<<brezpogoja>>", "")
                                If Not _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And InStr(1, UCase(_sZacetnoTrim), "<<BREZHAVING>>") = 0 And InStr(1, UCase(_sPogoj), "<<BREZHAVING>>") = 0 Then    'pri tiskih ni pogojev
                                    ' Read with And before Or: a set form order is used when
                                    ' c_orderby is not <<BREZORDER>> or is blank.
                                    If Not Trim(_sOrderBy) = "" And Not UCase(Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())) = "<<BREZORDER>>" Or Not Trim(_sOrderBy) = "" And _objDataModul._objDataReader("C_ORDER_GROUP").ToString().Trim() = "" Then
                                        If InStr(1, UCase(_sOrderBy), "GROUP") = 0 And InStr(1, UCase(_sOrderBy), "ORDER") = 0 Then
                                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " ORDER BY " & _sOrderBy
                                        Else
                                            _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & "  " & _sOrderBy
                                        End If
                                    Else
                                        _sSql = _sZacetnoTrim & " " & Trim(_sGroupBy) & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                    End If
                                Else
                                    ' A <<BREZHAVING>> marker in the template or condition skips
                                    ' the group part, so only an order follows.
                                    If Not _objFrm Is Nothing And InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 And InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 And (Not InStr(1, UCase(_sZacetnoTrim), "<<BREZHAVING>>") = 0 Or Not InStr(1, UCase(_sPogoj), "<<BREZHAVING>>") = 0) Then
                                        If Not Trim(_sOrderBy) = "" And Not UCase(Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())) = "<<BREZORDER>>" Then
                                            _sSql = _sZacetnoTrim & " " & _sOrderBy
                                        Else
                                            _sSql = _sZacetnoTrim & " " & Trim(_objDataModul._objDataReader("C_ORDER_GROUP").ToString())
                                        End If
                                    Else
                                        ' _sGroupBy holds the having text from _Skupni_pogoj. It
                                        ' follows an existing GROUP only when the template has no
                                        ' HAVING yet, and the form order follows only when no
                                        ' ORDER is present.
                                        If Not _objFrm Is Nothing And Not InStr(1, UCase(_sZacetnoTrim), "GROUP") = 0 And (InStr(1, UCase(_sZacetnoTrim), "<<BREZHAVING>>") = 0 And InStr(1, UCase(_sPogoj), "<<BREZHAVING>>") = 0) And Not _sGroupBy = "" Then
                                            If InStr(1, UCase(_sZacetnoTrim), "HAVING") = 0 Then
                                                _sZacetnoTrim = _sZacetnoTrim & _sGroupBy
                                            End If

                                            If InStr(1, UCase(_sZacetnoTrim), "ORDER") = 0 Then
                                                _sZacetnoTrim = _sZacetnoTrim & " " & _sOrderBy
                                            End If
                                            _sSql = _sZacetnoTrim
                                        Else
                                            _sSql = _sZacetnoTrim
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    '-----------------------------------------------------

                    _sSql = Replace(_sSql, "<<BREZORDER>>", "")
                    ' Only the all-upper and all-lower spellings of these markers are removed;
                    ' other spellings last until the brackets become spaces below.
                    _sSql = Replace(_sSql, "<<brezorder>>", "")
                    _sSql = Replace(_sSql, "<<brezhaving>>", "")
                    _sSql = Replace(_sSql, "<<BREZHAVING>>", "")

                    If Not InStr(UCase(_sSql), "<<SIFRANT>>") = 0 Then
                        ' The Text compare makes this replacement case-insensitive, and the same
                        ' holds for <<VREDNOST>>, <<LETOGK>> and <<LETODK>>; each trims the
                        ' statement first.
                        _sSql = Replace(Trim(_sSql), "<<SIFRANT>>", _sIme_Sifranta, 1, -1, CompareMethod.Text)
                    End If

                    If Not InStr(UCase(_sSql), "<<UPORABNIK>>") = 0 Then
                        _sSql = Replace(Trim(_sSql), "<<UPORABNIK>>", _gsUporabnik)
                        _sSql = Replace(Trim(_sSql), "<<uporabnik>>", _gsUporabnik)
                    End If

                    If Not InStr(UCase(_sSql), "<<VREDNOST>>") = 0 Then
                        _sSql = Replace(Trim(_sSql), "<<VREDNOST>>", _sSifraIzpisa, 1, -1, CompareMethod.Text)
                    End If

                    If Not InStr(UCase(_sSql), "<<LETOGK>>") = 0 Then
                        _sSql = Replace(Trim(_sSql), "<<LETOGK>>", _gsLetoGK, 1, -1, CompareMethod.Text)
                    End If
                    If Not InStr(UCase(_sSql), "<<LETODK>>") = 0 Then
                        _sSql = Replace(Trim(_sSql), "<<LETODK>>", _gsLetoDK, 1, -1, CompareMethod.Text)
                    End If
                    If Not InStr(UCase(_sSql), "<<SDOMVALUTA>>") = 0 Then
                        ' The default binary compare replaces only the upper-case spelling.
                        _sSql = Replace(Trim(_sSql), "<<SDOMVALUTA>>", _gDomValuta)
                    End If

                    If Not InStr(UCase(_sSql), "<<UPORABNIK>>") = 0 Then
                        _sSql = Replace(Trim(_sSql), "<<UPORABNIK>>", _gsUporabnik)
                    End If
                    ' Any marker still left loses its brackets, so "<<xyz>>" becomes " xyz " with
                    ' the word staying in the SQL.
                    _sSql = Replace(_sSql, "<<", " ")
                    _sSql = Replace(_sSql, ">>", " ")

                    _sSql = Replace(_sSql, "GROUP BY '','',", " GROUP BY ")

                End If
            End Using
        Catch ex As Exception
            ' The error is logged and not rethrown, and the caller receives _sSql as it stood.
            _HisLog(ex.Message & "/" & ex.ToString(), False)
        End Try
        Return _sSql
    End Function
End Module
