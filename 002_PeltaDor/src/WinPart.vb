Imports System.ComponentModel

''' <summary>
''' Base of the windows that MainForm hosts in its panel (FormDataEdit, FieldDataEdit,
''' GlobalDataEdit, RegistryDataEdit). Close asks MainForm, through CloseWinPart, to remove the
''' window; MainForm passes a sign-in change on through OnCurrentPrincipalChanged.
''' </summary>
Public Class WinPart
    Inherits UserControl

    Public Event CloseWinPart As EventHandler
    Public Event CurrentPrincipalChanged As EventHandler

    Protected Overridable Function GetIdValue() As Object
        Return Nothing
    End Function

    Protected Sub Close()
        RaiseEvent CloseWinPart(Me, EventArgs.Empty)
    End Sub

    Friend Sub OnCurrentPrincipalChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CurrentPrincipalChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Ends (apply) or cancels the edit of the source's current object. A root source stays bound:
    ''' Mono's BindingSource passes its list changes on even with RaiseListChangedEvents off, so
    ''' detaching it would clear the DataMember of the child sources bound to it and reset their
    ''' grids against an empty list.
    ''' </summary>
    Protected Sub UnbindBindingSource(ByVal source As BindingSource, ByVal apply As Boolean, ByVal isRoot As Boolean)
        Dim current As IEditableObject = TryCast(source.Current, IEditableObject)
        If current IsNot Nothing Then
            If apply Then current.EndEdit() Else current.CancelEdit()
        End If
    End Sub

    ''' <summary>
    ''' Points the binding source of each nested member (the part in Errorattributes.Blink) at that
    ''' part of the source's object again. Under Mono these sources keep the part of the object first
    ''' bound, so after a rebind to a saved object the controls would still write to the old one.
    ''' </summary>
    Protected Sub RebindParts(ByVal source As BindingSource, ByVal ParamArray parts() As String)
        For Each part As String In parts
            With CType(source.GetRelatedCurrencyManager(part).List, BindingSource)
                .DataMember = String.Empty
                .DataMember = part
            End With
        Next
    End Sub

    ''' <summary>
    ''' Puts the number typed into the box into its Value. Mono's NumericUpDown writes its own text
    ''' back unchanged after each edit and takes the next change of the text for that write, so every
    ''' other typed number would never reach Value. The windows call it from the box's Validating
    ''' handler, which Handles hooks up before InitializeComponent adds the binding, so it runs
    ''' before the binding reads Value.
    ''' </summary>
    Protected Sub TakeTypedNumber(ByVal box As NumericUpDown)
        Dim typed As Decimal
        If Decimal.TryParse(box.Text, typed) Then box.Value = Math.Min(box.Maximum, Math.Max(box.Minimum, typed))
    End Sub

End Class
