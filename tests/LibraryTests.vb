''' <summary>
''' Exercises library-wide calls. ftxIsLibInit answers one code while the library is initialized and
''' another after ftxCloseLib, a new FtMscLibEx initializes the library again, and a second
''' ftxInitLib answers the already-initialized code.
''' </summary>
Public Class LibraryTests

    <Fact>
    Public Sub NewInstanceLeavesTheLibraryInitialized()
        Dim ft = NewLibrary()
        ft.ftxCloseLib()
        Dim again As New FtMscLibEx()
        Assert.Equal(&HE0001286UI, again.ftxIsLibInit())
    End Sub

    <Fact>
    Public Sub CloseLibAndInitializeAgain()
        Dim ft = NewLibrary()
        Assert.Equal(0UI, ft.ftxCloseLib())
        Assert.Equal(&HE0001287UI, ft.ftxIsLibInit())
        AssertError(ft.ftxCloseLib())
        Assert.Equal(0UI, ft.ftxInitLib())
        Assert.Equal(&HE0001286UI, ft.ftxIsLibInit())
        Assert.Equal(&HE0001286UI, ft.ftxInitLib())
    End Sub

    <Fact>
    Public Sub VersionNumberAndTextAgree()
        Dim ft = NewLibrary()
        Dim text As New StringBuilder(20)
        Assert.Equal(0UI, ft.ftxGetLibVersionStr(text, 20))
        Dim parts = text.ToString().Split("."c)
        Assert.Equal(4, parts.Length)
        Dim version As UInteger = 0
        For Each part In parts
            version = (version << 8) Or UInteger.Parse(part)
        Next
        Assert.Equal(ft.ftxGetLibVersion(), version)
    End Sub

    <Fact>
    Public Sub ErrorTextIsCutAtMaxLenAndEmptyForUnknownCodes()
        Dim buff As New StringBuilder(45)
        ' The result is the length of the text written, cut to maxLen minus one, so 8 keeps
        ' "Library". Unknown codes and languages give 0.
        Assert.Equal(26UI, FtMscLibEx.ftxGetLibErrorString(&HE0001287UI, EC_LNG_CHART.EN_ENGLISH, buff, 45))
        Assert.Equal("Library is not initialized", buff.ToString())
        Assert.Equal(7UI, FtMscLibEx.ftxGetLibErrorString(&HE0001287UI, EC_LNG_CHART.EN_ENGLISH, buff, 8))
        Assert.Equal("Library", buff.ToString())
        Assert.Equal(0UI, FtMscLibEx.ftxGetLibErrorString(&HE00012FFUI, EC_LNG_CHART.EN_ENGLISH, buff, 45))
        Assert.Equal("", buff.ToString())
        Assert.Equal(0UI, FtMscLibEx.ftxGetLibErrorString(&HE0001287UI, 9, buff, 45))
    End Sub
End Class
