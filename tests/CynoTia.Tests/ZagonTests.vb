Imports System.IO
Imports System.Linq

''' <summary>
''' The start: IzbiraNaziva with a command line, the message box that shows it and the main window.
''' </summary>
Public Class ZagonTests

    ''' <summary>
    ''' Each row gives the buttons, the default button, the expected visible button names in ordinal
    ''' order joined by commas, the button expected to hold focus (also the one clicked), and the
    ''' result _MojMsg must return.
    ''' </summary>
    <Theory>
    <InlineData(MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button2, "_NoButton,_YesButton", "_NoButton", DialogResult.No)>
    <InlineData(MessageBoxButtons.AbortRetryIgnore, MessageBoxDefaultButton.Button3, "_AbortButton,_IgnorButton,_RetryButton", "_IgnorButton", DialogResult.Ignore)>
    <InlineData(MessageBoxButtons.OKCancel, MessageBoxDefaultButton.Button1, "_CancelButton,_OKButton", "_OKButton", DialogResult.OK)>
    Public Sub MojMsg_KazeZahtevaneGumbeInVrneIzbranega(ByVal _objGumbi As MessageBoxButtons, ByVal _objPrivzeti As MessageBoxDefaultButton,
                                                        ByVal _sVidni As String, ByVal _sFokus As String, ByVal _objRezultat As DialogResult)
        Dim _sVidniNaFormi As String = "", _sFokusNaFormi As String = "", _bPoudarjeno As Boolean
        ' The lambda is given to Dialogi.Odgovori for the span of the Using block; it returns
        ' False for any form that is not a MojMsgBox and True once it has handled one.
        Using Dialogi.Odgovori(Function(f)
                                   Dim _objMsg = TryCast(f, MojMsgBox)
                                   If _objMsg Is Nothing Then Return False
                                   ' Sorting ordinally makes the check independent of control
                                   ' order in the panel; YesNo must give "_NoButton,_YesButton".
                                   _sVidniNaFormi = String.Join(",", _objMsg.TableLayoutPanel1.Controls.Cast(Of Control)().Where(Function(c) c.Visible).Select(Function(c) c.Name).OrderBy(Function(n) n, StringComparer.Ordinal))
                                   Dim _objFokus = _objMsg.TableLayoutPanel1.Controls.Cast(Of Control)().FirstOrDefault(Function(c) c.Focused)
                                   _sFokusNaFormi = If(_objFokus Is Nothing, "", _objFokus.Name)
                                   ' Selects the first "res" in the text, the same word passed to
                                   ' _MojMsg, to read whether that span is underlined.
                                   _objMsg.RichTextBox1.Select(_objMsg.RichTextBox1.Text.IndexOf("res"), 3)
                                   _bPoudarjeno = _objMsg.RichTextBox1.SelectionFont.Underline
                                   ' Clicking the focused button closes the box and sets its
                                   ' result, so focus and return value are checked against the
                                   ' same button.
                                   CType(_objMsg.TableLayoutPanel1.Controls(_sFokus), Button).PerformClick()
                                   Return True
                               End Function)
            Assert.Equal(_objRezultat, mDic._MojMsg("Ali res želiš?", "Vprašanje", _objGumbi, MessageBoxIcon.Question, _objPrivzeti, "res", ""))
        End Using
        ' The values were captured inside the handler and are asserted only after _MojMsg has
        ' returned.
        Assert.Equal(_sVidni, _sVidniNaFormi)
        Assert.Equal(_sFokus, _sFokusNaFormi)
        Assert.True(_bPoudarjeno)
    End Sub
End Class
