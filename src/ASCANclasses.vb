' Finds the first element in an ArrayList whose _sSifra code matches a search string, ignoring
' case, and returns its zero-based position or -1. Elements are read late-bound, which is why
' Option Strict is Off: any object with _sSifra works, such as _ASCANELEMENT_STRING. _ASCAND also
' requires a matching _dZaustavitve date.
Option Strict Off

Imports System.Collections
Imports System.Windows.Forms.CheckedListBox
Imports System.Web.Mail
Imports System.Web.Services.Protocols

Module ASCANclasses
    Public Class _ASCANELEMENT_STRING
        Public _sSifra As String
        Public _sVrednost As String

        Public Sub New(ByVal _Sifra As String, ByVal _Vrednost As String)
            _sSifra = _Sifra
            _sVrednost = _Vrednost
        End Sub
    End Class

    ''' <summary>
    ''' Elements before _nStart are skipped, but counting still starts at 0, so the result is an
    ''' absolute index. For example, searching "a" in [A, B, A] from 1 returns 2.
    ''' </summary>
    Public Function _ASCAN(ByRef _aArray As ArrayList, ByVal cKaj As String, Optional ByVal _nStart As Integer = 0) As Integer
        Dim _nIndex As Integer = 0
        Dim _bFound As Boolean = False

        If _aArray Is Nothing Then
            Return -1
        Else
            ' A start of 0 or less scans from the first element.
            If _nStart > 0 Then
                For Each oElement In _aArray
                    If _nIndex >= _nStart Then
                        If oElement._sSifra.ToString.ToUpper = cKaj.ToUpper Then
                            _bFound = True
                            Exit For
                        End If
                    End If
                    _nIndex = _nIndex + 1
                Next oElement
            Else
                For Each oElement In _aArray
                    If oElement._sSifra.ToString.ToUpper = cKaj.ToUpper Then
                        _bFound = True
                        Exit For
                    End If
                    _nIndex = _nIndex + 1
                Next oElement
            End If

            ' The match exits the loop before the increment, so _nIndex holds the match position.
            If _bFound Then
                Return _nIndex
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' An element matches only when its date field is set and equals _dDatum, and its code also
    ''' matches.
    ''' </summary>
    Public Function _ASCAND(ByRef _aArray As ArrayList, ByVal cKaj As String, ByVal _dDatum As Date, Optional ByVal _nStart As Integer = 0) As Integer
        Dim _nIndex As Integer = 0
        Dim _bFound As Boolean = False

        For Each oElement In _aArray
            If _nIndex >= _nStart Then
                If oElement._sSifra.ToString.ToUpper = cKaj.ToUpper And _
                    IIf(oElement._dzaustavitve Is Nothing, False, oElement._dZaustavitve = _dDatum) Then
                    _bFound = True
                    Exit For
                End If
            End If
            _nIndex = _nIndex + 1
        Next oElement

        If _bFound Then
            Return _nIndex
        Else
            Return -1
        End If
    End Function
End Module
