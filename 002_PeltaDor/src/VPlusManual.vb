''' <summary>
''' Shows a PDF. PDFSource must be set before the form loads, because Load copies it once into
''' aRdrVPlusManual.src, and later changes are not passed on.
''' </summary>
Public Class VPlusManual
    Private mPDFSource As String = String.Empty

    Public Property PDFSource() As String
        Get
            Return mPDFSource
        End Get
        Set(ByVal Value As String)

            If mPDFSource <> Value Then
                mPDFSource = Value
            End If
        End Set
    End Property

    Private Sub VPlusManual_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        aRdrVPlusManual.src = mPDFSource
    End Sub
End Class
