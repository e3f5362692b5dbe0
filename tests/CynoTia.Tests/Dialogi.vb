Imports System.Collections.Generic
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: answers the modal dialogs a job opens, from a timer on the test's own thread
''' (a modal loop keeps the thread's timers running).
''' </summary>
Module Dialogi
    ''' <summary>
    ''' Calls _odgovor for each visible form until it returns True for one. After 60 seconds a second
    ''' timer hides every form still shown, and goes on doing so until the first is disposed: it ticks
    ''' also while an answer waits in a dialog of its own (Mono fires no timer while its tick runs), so
    ''' a dialog nobody answers ends the test instead of holding it.
    ''' </summary>
    Public Function Odgovori(ByVal _odgovor As Func(Of Form, Boolean)) As Timer
        Dim _objTimer As New Timer With {.Interval = 150}
        Dim _objRok As New Timer With {.Interval = 60000}
        AddHandler _objTimer.Tick, Sub()
                                       For Each _objForma As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If _objForma.Visible AndAlso _odgovor(_objForma) Then Exit For
                                       Next
                                   End Sub
        AddHandler _objRok.Tick, Sub()
                                     _objRok.Interval = 150
                                     For Each _objForma As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If _objForma.Visible Then _objForma.Hide()
                                     Next
                                 End Sub
        AddHandler _objTimer.Disposed, Sub() _objRok.Dispose()
        _objTimer.Start()
        _objRok.Start()
        Return _objTimer
    End Function
End Module

''' <summary>
''' Dialogi.Odgovori for a test. An answer that fails hides the form it answers and every form
''' after it, and the failure is thrown when the answering ends.
''' </summary>
Public NotInheritable Class Odgovor
    Implements IDisposable
    Private ReadOnly _objCasovnik As Timer
    Private _objNapaka As Exception

    Public Sub New(ByVal _odgovor As Func(Of Form, Boolean))
        _objCasovnik = Dialogi.Odgovori(Function(f)
                                            Try
                                                If _objNapaka Is Nothing Then Return _odgovor(f)
                                            Catch ex As Exception
                                                _objNapaka = ex
                                            End Try
                                            f.Hide()
                                            Return False
                                        End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _objCasovnik.Dispose()
        If _objNapaka IsNot Nothing Then Throw New InvalidOperationException("Answering a dialog failed.", _objNapaka)
    End Sub
End Class

''' <summary>
''' A main window of the test's own in AppVars._MDIParent, shown as the program shows it or only made
''' (the dialogs size themselves by it). The document forms open in it as MDI children, whose buttons
''' click only while it is shown and enabled; one another test left behind may be neither. Shown, its
''' Load sets the user and the application as the start does. Dispose closes it with its children and
''' puts back the main window that was there before, and, after a shown one, the user and the
''' application.
''' </summary>
Public NotInheritable Class GlavnoOkno
    Implements IDisposable

    Private ReadOnly _objPrejsnje As MDIParent = AppVars._MDIParent
    Private ReadOnly _sUporabnik As String = AppVars._gsUporabnik
    Private ReadOnly _sAplik As String = AppVars._gsAplik
    Private ReadOnly _objOkno As New MDIParent
    Private ReadOnly _bPokazano As Boolean

    Public Sub New(ByVal _bPokazi As Boolean)
        AppVars._MDIParent = _objOkno
        _bPokazano = _bPokazi
        If _bPokazi Then
            _objOkno.Show()
            Application.DoEvents()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The children close first, while the user who holds their documents is still the same.
            _objOkno.Close()
            _objOkno.Dispose()
        Finally
            AppVars._MDIParent = _objPrejsnje
            If _bPokazano Then
                AppVars._gsUporabnik = _sUporabnik
                AppVars._gsAplik = _sAplik
            End If
        End Try
    End Sub
End Class
