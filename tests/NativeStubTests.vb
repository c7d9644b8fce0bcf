Imports System.Windows.Forms
Imports JalreNor.Library
Imports Xunit

Public Class NativeStubTests

    ' The open and close calls as the compile and the licence check make them: the licence check
    ' refuses, GoodCall brings its text back through VERRMSG, and the close after it is clean.
    <Fact>
    Public Sub OpenFormsFileIsRefusedWithTheLibraryMessage()
        Dim CF As New CFunctions
        EZVC.VOPENFORMF(CF.VPlusComarea, "FORMS" & vbNullChar)
        Assert.False(CF.GoodCall())
        Assert.Contains("licence", CF.ErrorMessage)
        CF.ResetStatus()
        EZVC.VCLOSEFORMF(CF.VPlusComarea)
        Assert.True(CF.GoodCall())
    End Sub

    <Fact>
    Public Sub SetWindowToTopFocusesTheWindowWithThatCaption()
        Using target As New Form With {.Text = "NativeStubTests target"}, other As New Form With {.Text = "NativeStubTests other"}
            target.Show()
            other.Show()
            other.Activate()
            For i As Integer = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            WinAPI.SetWindowToTop(target.Text)
            For i As Integer = 1 To 100
                Application.DoEvents()
                If Form.ActiveForm Is target Then Exit For
                Threading.Thread.Sleep(20)
            Next
            Assert.Same(target, Form.ActiveForm)
        End Using
    End Sub

End Class
