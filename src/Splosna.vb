''' <summary>
''' The general dialog built from the dictionary. SplosnaRTF is this form with a rich-text toolbar
''' added (its handlers still carry the Splosna_ names); Splosna is the same form without that
''' toolbar, under the name that callers test with GetType().Name (mDic._Tecaj).
''' </summary>
Public Class Splosna
    Inherits SplosnaRTF

    Public Sub New()
        ' Splosna holds no rich-text field for the toolbar to act on.
        _objTS.Visible = False
    End Sub
End Class
