' Drives an OpenOffice-compatible office suite from .NET through COM automation to open a Writer
' document and place logo images in it. Logos are inserted by opening the file with
' _OdpriWriterDoc, writing each logo image to the current directory, inserting it as a graphic
' object with InsertPicture, and then resizing it with SetSize. Every UNO object is fetched again
' on each use through a chain of helpers: ThisComponent asks StarDesktop, which uses
' CreateUnoService, which uses GetProcessServiceManager. No UNO object is kept in module state.
' Because inserts target whatever component is current, the document must be opened before any
' insert call.
Imports System.IO


Module ExportOpenOffice


    'Module procedures added to bibloteka code from file : Mv_Bibloteka.vb 15:28 15.9.2021

    Sub _InsertPicture_OpenOffice(_sFileName, _aLogoTipi)
        'https://ask.libreoffice.org/en/question/207847/visual-basic-macro-replace-image-in-writer-by-path/
        Dim i As Integer, n As Integer

        Dim _sNAfaceName As String = _sFileName

        ' Opening the file first makes it the desktop's current component, which InsertPicture
        ' reaches through ThisComponent.
        _OdpriWriterDoc(_sNAfaceName)
        ' A Nothing array skips insertion entirely. An empty array gives UBound -1, so the loop
        ' runs zero times.
        If Not _aLogoTipi Is Nothing Then
            Dim h As Image
            n = UBound(_aLogoTipi)
            ' Each logo is sized through the graphic object returned when it is inserted.
            For i = 0 To n
                ' Any earlier file with this name in the current directory is removed, so the save
                ' below writes a fresh copy for the insert to read.
                If System.IO.File.Exists(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa) Then
                    System.IO.File.Delete(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa)
                End If

                h = _VrniSlikoFromLogotipi(_aLogoTipi(i)._sPotDoLogotipa, False)
                h.Save(Path.Combine(CurDir, _aLogoTipi(i)._sPotDoLogotipa))
                ' Only the saved file is used from here on, so the in-memory image is released
                ' straight away.
                h.Dispose()
                h = Nothing

                'The procedure Insert Picture will be saught below for information'and it switches to insertion of the graphics from the root folder
                Dim o As Object = InsertPicture(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa)
                'The import string included here is an Object, which for some reason does not get recognized as 
                'a graphical Object and does not respond - HENCE the need to make it (o) so that it does become a graphical
                'object and so can be modified
                SetSize(o, _aLogoTipi(i)._nHeight * 37, _aLogoTipi(i)._nWidth * 37)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' The caller passes sizes already multiplied by 37. For example, _nHeight 5 and _nWidth 10
    ''' arrive as Height 185 and Width 370 and go unchanged into an awt.Size struct.
    ''' </summary>
    Public Sub SetSize(MyObject As Object, Height As Long, Width As Long)
        Dim aSize As New Object
        aSize = CreateUnoStruct("com.sun.star.awt.Size")
        aSize.Height = Height
        aSize.Width = Width
        MyObject.setSize(aSize)
    End Sub
    ''' <summary>
    ''' CInt throws an overflow exception for coordinates outside the Integer range.
    ''' </summary>
    Sub SetPos_XY(MyObject As Object, x As Long, y As Long)
        Dim aPoint As New Point
        aPoint.X = CInt(x)
        aPoint.Y = CInt(y)
        MyObject.SetPosition(aPoint)
    End Sub

    ''' <summary>
    ''' A String key looks the object up by name, and a VariantType.Integer key looks it up by
    ''' index. Any other type, including Long, returns Nothing.
    ''' </summary>
    Public Function GetGraphicObject(Key) As Object
        If VarType(Key) = VariantType.String Then
            GetGraphicObject = GetGraphicObjects.getByName(Key)
        ElseIf VarType(Key) = VariantType.Integer Then
            GetGraphicObject = GetGraphicObjects.getByIndex(Key)
        Else
            GetGraphicObject = Nothing
        End If
    End Function

    Public Function GetGraphicObjects() As Object
        GetGraphicObjects = ThisComponent.getGraphicObjects()
    End Function

    ''' <summary>
    ''' The graphic is inserted at a new cursor made from the text that holds the view cursor. False
    ''' keeps any selected content rather than replacing it.
    ''' </summary>
    Public Function InsertPicture(Filepath As String) As Object
        Dim Graphic As Object
        Graphic = ThisComponent.createInstance("com.sun.star.text.GraphicObject")
        Graphic.GraphicURL = ConvertToURL(Filepath)
        ThisComponentText.InsertTextContent(TextCursor, Graphic, False)
        InsertPicture = Graphic
    End Function

    ''' <summary>
    ''' The frame is created through the dispatcher's .uno:InsertFrame command on the current frame.
    ''' It passes a fixed AnchorType of 0 plus the given position and size as property values.
    ''' </summary>
    Public Function InsertFrame(Height As Long, Width As Long, PosX As Long, PosY As Long)
        Dim oFrame As Object
        Dim Dispatcher As Object
        Dim args1 As Object()
        Dim Text As Object
        oFrame = ThisComponent.CurrentController.Frame
        Dispatcher = CreateUnoService("com.sun.star.frame.DispatchHelper")
        args1 = New Object() {CreateUnoStruct("com.sun.star.beans.PropertyValue"), _
                      CreateUnoStruct("com.sun.star.beans.PropertyValue"), _
                      CreateUnoStruct("com.sun.star.beans.PropertyValue"), _
                      CreateUnoStruct("com.sun.star.beans.PropertyValue"), _
                      CreateUnoStruct("com.sun.star.beans.PropertyValue")}
        args1(0).Name = "AnchorType"
        args1(0).Value = 0
        args1(1).Name = "Pos.X"
        args1(1).Value = PosX
        args1(2).Name = "Pos.Y"
        args1(2).Value = PosY
        args1(3).Name = "Size.Width"
        args1(3).Value = Width
        args1(4).Name = "Size.Height"
        args1(4).Value = Height
        Dispatcher.executeDispatch(oFrame, ".uno:InsertFrame", "", 0, args1)

        oFrame = ThisComponent.CurrentController.Frame
        Text = CreateUnoService("unoidl.com.sun.star.text.XTextCursor")
    End Function

    ''' <summary>
    ''' The bookmark must exist, because GetBookmark returns Nothing for an unknown name.
    ''' </summary>
    Public Sub GotoBookmark(Name As String)
        Dim ImportRange As Object
        ImportRange = GetBookmark(Name).Getanchor
        ViewCursor.GoToRange(ImportRange, False)
    End Sub

    Public Function GetBookmark(Name As String)
        If GetBookmarks.HasByName(Name) = True Then
            GetBookmark = GetBookmarks.GetByName(Name)
        Else
            GetBookmark = Nothing
        End If
    End Function

    Public Function GetBookmarks() As Object
        GetBookmarks = ThisComponent.getBookmarks()
    End Function

    ''' <summary>
    ''' args(-1) is a zero-length array, so the Calc document opens with default load properties in
    ''' a new "_blank" frame.
    ''' </summary>
    Public Function CreateNewCalcDoc() As Object
        Dim args(-1), oDoc As Object
        oDoc = StarDesktop.LoadComponentFromUrl("private:factory/scalc", "_blank", 0, args)
        CreateNewCalcDoc = oDoc
    End Function

    ''' <summary>
    ''' This uses the same empty-argument load as CreateNewCalcDoc, but with the Writer factory URL.
    ''' </summary>
    Public Function CreateNewWriterDoc() As Object
        Dim args(-1), oDoc As Object
        oDoc = StarDesktop.LoadComponentFromUrl("private:factory/swriter", "_blank", 0, args)
        CreateNewWriterDoc = oDoc
    End Function

    ''' <summary>
    ''' ReadOnly and Hidden are both False, so the document opens editable in a visible window. A
    ''' Password property is also sent.
    ''' </summary>
    Public Function _OdpriWriterDoc(_sFullPathImeDatoteke As String)
        Dim args(2)
        args(0) = _MakePropertyValue("ReadOnly", False)
        args(1) = _MakePropertyValue("Password", "secret")
        args(2) = _MakePropertyValue("Hidden", False)

        _OdpriWriterDoc = StarDesktop.LoadComponentFromUrl(ConvertToURL(_sFullPathImeDatoteke), "_blank", 0, args)
    End Function

    Public Function TextCursor()
        TextCursor = ViewCursorText.CreateTextCursor
    End Function
    Public Function ThisComponentText()
        ThisComponentText = ThisComponent.GetText
    End Function
    Function ObjetXCurrentController()
        ObjetXCurrentController = ThisComponent.getCurrentController
    End Function
    Public Function ViewCursorText()
        ViewCursorText = ViewCursor.GetText
    End Function
    Public Function ViewCursor()
        ViewCursor = ObjetXCurrentController.GetViewCursor
    End Function

    Function ConvertToURL(Filepath As String) As String
        ConvertToURL = "file:///" & Replace(Filepath, "\", "/")
    End Function

    ''' <summary>
    ''' Structs come from the automation bridge rather than from a service factory.
    ''' </summary>
    Public Function CreateUnoStruct(Service As String) As Object
        CreateUnoStruct = GetProcessServiceManager.Bridge_GetStruct(Service)
    End Function

    Public Function CreateUnoService(Service As String) As Object
        CreateUnoService = GetProcessServiceManager.CreateInstance(Service)
    End Function

    ''' <summary>
    ''' The result is whatever component the desktop currently reports, not a stored reference.
    ''' </summary>
    Public Function ThisComponent()
        ThisComponent = StarDesktop.getCurrentComponent
    End Function

    Public Function StarDesktop()
        StarDesktop = CreateUnoService("com.sun.star.frame.Desktop")
    End Function

    ''' <summary>
    ''' The service manager is created through COM on every call.
    ''' </summary>
    Function GetProcessServiceManager() As Object
        GetProcessServiceManager = CreateObject("com.sun.star.ServiceManager", "")
    End Function

End Module
