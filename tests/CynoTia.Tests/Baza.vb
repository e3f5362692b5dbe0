''' <summary>
''' Test helper: points the program at the SQL Server stand-in that tests/run starts on the sample
''' databases of db/, as the start's command line does, and reads rows back for the checks. As at the
''' start, the main window's type is made ready first: it sets up Mono's text boxes for every form.
''' </summary>
Module Baza
    Public ReadOnly _sStreznik As String = "Server=127.0.0.1," & If(Environment.GetEnvironmentVariable("CYNOTIA_SQL_PORT"), "1433")

    Public Sub Povezi()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(MDIParent).TypeHandle)
        If AppVars._gsProvider = "SQL" AndAlso AppVars._objConnBazaSQL IsNot Nothing Then Return
        AppVars._gsProvider = "SQL"
        AppVars._gsBaza = _sStreznik & ";Database=CYNOTIA;User ID=sa;Password=sa"
        AppVars._gsDic = _sStreznik & ";Database=CYNOTIADIC;User ID=sa;Password=sa"
        AppVars._gsIzpisi = _sStreznik & ";Database=CYNOTIAIZP;User ID=sa;Password=sa"
        AppVars._gsUporabnik = "TEST"
    End Sub

    ''' <summary>The rows of _sSQL on the database of type _sTip.</summary>
    Public Function Vrstice(ByVal _sSQL As String, Optional ByVal _sTip As String = "P") As DataTable
        Povezi()
        Dim _objDT As New DataTable
        mDic._MyFillDataTable(_objDT, _sTip, _sSQL, 120)
        Return _objDT
    End Function

    ''' <summary>Runs _sSQL on the database of type _sTip.</summary>
    Public Sub Izvedi(ByVal _sSQL As String, Optional ByVal _sTip As String = "P")
        Using _objBaza As New HDABase(_sTip, 120)
            _objBaza._sSQL = _sSQL
            _objBaza._ExecuteStoredProcedure()
        End Using
    End Sub
End Module

''' <summary>
''' Test helper: the base of the tests of the dictionary dialogs and code lists, with a main window of
''' the test's own (not shown; the dialogs size and place themselves by it) and the steps a user takes
''' on a dictionary form.
''' </summary>
Public MustInherit Class OknaTest
    Implements IDisposable

    Private ReadOnly _objGlavno As GlavnoOkno

    Protected Sub New()
        Baza.Povezi()
        _objGlavno = New GlavnoOkno(False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _objGlavno.Dispose()
    End Sub

    Protected Shared Sub Sprozi(ByVal _objKontrola As Control, ByVal _sDogodek As String, ByVal _objArg As EventArgs)
        _objKontrola.GetType().GetMethod(_sDogodek, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {_objArg.GetType()}, Nothing).Invoke(_objKontrola, New Object() {_objArg})
    End Sub

    ''' <summary>A key pressed on the control (the form's KeyDown with KeyPreview, or the grid's).</summary>
    Protected Shared Sub Tipka(ByVal _objKontrola As Control, ByVal _objTipka As Keys)
        Sprozi(_objKontrola, "OnKeyDown", New KeyEventArgs(_objTipka))
    End Sub

    ''' <summary>
    ''' Enters field _sPolje of the form, types _objVrednost (as text in the current culture) and leaves
    ''' it, with the focus events WinForms raises for a text box inside a user control; True when the
    ''' field refuses to be left.
    ''' </summary>
    Protected Shared Function Vnesi(ByVal _objForma As Form, ByVal _sPolje As String, ByVal _objVrednost As Object) As Boolean
        Dim _objPolje As HiText = mDic._VrniHitext(_sPolje, _objForma)
        Dim _objArg As New ComponentModel.CancelEventArgs
        Sprozi(_objPolje, "OnEnter", EventArgs.Empty)
        Sprozi(_objPolje._uTextBox, "OnGotFocus", EventArgs.Empty)
        _objPolje._uTextBox.Text = CStr(_objVrednost)
        Sprozi(_objPolje._uTextBox, "OnLostFocus", EventArgs.Empty)
        Sprozi(_objPolje, "OnLeave", EventArgs.Empty)
        Sprozi(_objPolje._uTextBox, "OnValidating", _objArg)
        If Not _objArg.Cancel Then Sprozi(_objPolje, "OnValidating", _objArg)
        Return _objArg.Cancel
    End Function

    Protected Shared Sub Klikni(ByVal _objForma As Form, ByVal _sNapis As String)
        _objForma.Controls.Find("Button", True).Cast(Of Button)().First(Function(b) b.Text.Replace("&", "") = _sNapis).PerformClick()
    End Sub

    Protected Shared Function Odgovori(ByVal _odgovor As Func(Of Form, Boolean)) As IDisposable
        Return New Odgovor(_odgovor)
    End Function

    ''' <summary>A dictionary form built on _sTabelaDic as the menu opens it.</summary>
    Protected Shared Function Forma(ByVal _objTip As Type, ByVal _sTabelaDic As String) As Form
        Dim _objForma As Form = Activator.CreateInstance(_objTip)
        CObj(_objForma)._sTabelaDic = _sTabelaDic
        CObj(_objForma)._Azuriraj()
        ' A window, so the form can post work to itself as a shown one does.
        Dim _nRoc As IntPtr = _objForma.Handle
        Return _objForma
    End Function

    Protected Shared Function Forma(Of T As Form)(ByVal _sTabelaDic As String) As T
        Return Forma(GetType(T), _sTabelaDic)
    End Function
End Class
