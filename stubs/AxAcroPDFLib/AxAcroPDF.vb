' Stand-in for the PDF viewer ActiveX control (AxAcroPDFLib.AxAcroPDF) that VPlusManual hosts:
' there is no COM here, so it is a plain control that shows the name of the document it is given.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits Control
        Implements ISupportInitialize

        Private mState As AxHost.State

        ''' <summary>The document to show.</summary>
        Public Property src() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
                Invalidate()
            End Set
        End Property

        Public Property OcxState() As AxHost.State
            Get
                Return mState
            End Get
            Set(ByVal value As AxHost.State)
                mState = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
