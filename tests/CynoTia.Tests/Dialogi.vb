Imports System.Collections.Generic
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: answers the modal dialogs a job opens, from a timer on the test's own thread
''' (a modal loop keeps the thread's timers running).
''' </summary>
Module Dialogi
    ''' <summary>
    ''' Calls _odgovor for each visible form until it returns True for one; the timer stops then.
    ''' </summary>
    Public Function Odgovori(ByVal _odgovor As Func(Of Form, Boolean)) As Timer
        Dim _objTimer As New Timer With {.Interval = 150}
        AddHandler _objTimer.Tick, Sub()
                                       For Each _objForma As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If _objForma.Visible AndAlso _odgovor(_objForma) Then Exit For
                                       Next
                                   End Sub
        _objTimer.Start()
        Return _objTimer
    End Function
End Module
