''' <summary>
''' The "please wait" window of long jobs: shown without waiting (Show), _sNaslov names the job,
''' _Spremeni shows how far it has got (a page, a row number or a message), Close ends it.
''' </summary>
Public Class Pocakaj

    ''' <summary>The name of the job, shown in the title bar and above the progress.</summary>
    Public Property _sNaslov() As String
        Get
            Return _objNaslovLbl.Text
        End Get
        Set(ByVal value As String)
            _objNaslovLbl.Text = value
            Me.Text = value
            _objNaslovLbl.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Shows the progress text; the window is painted at once because the job keeps the thread busy.
    ''' </summary>
    Public Sub _Spremeni(ByVal _oStanje As Object)
        _objStanjeLbl.Text = Convert.ToString(_oStanje)
        _objStanjeLbl.Refresh()
    End Sub

End Class
