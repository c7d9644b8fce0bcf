' Holds the child GlobalARB flag conversions of the global section, each keyed by conversion
' direction plus source value. Fetch builds the list from the convert elements under screen_to_app
' and then under app_to_screen, anywhere below the given node. Update writes changes back: removed
' items are taken out of the XML first, then each remaining item is either inserted or updated in
' place. Assign refuses a key that is already in the list.
Option Strict On
Option Explicit On

Imports Csla
Imports System.Xml

''' <remarks>
''' A collection of the <see cref="GlobalARB" />.
''' </remarks>
<Serializable()> _
Public Class GlobalARBList
  Inherits BusinessListBase(Of GlobalARBList, GlobalARB)

#Region "Business Methods"

  ''' <param name="ConversionType">The ConversionType of the item to be added.</param>
  ''' <param name="ConversionFrom">The ConversionFrom of the item to be added.</param>
  ''' <param name="ConversionTo">The ConversionTo of the item to be added.</param>
  Public Overloads Sub Assign(ByVal ConversionType As GlobalARB.ConvType, ByVal ConversionFrom As String, ByVal ConversionTo As String)

    ' Items are matched by direction and an exact, case-sensitive source value; an existing key
    ' throws rather than overwriting its target.
    If Not Contains(ConversionType, ConversionFrom) Then
      Dim newObj As GlobalARB = GlobalARB.NewGlobalARB(ConversionType, ConversionFrom, ConversionTo)
      Add(newObj)
    Else
      Throw New InvalidOperationException("GlobalARB already assigned")
    End If
  End Sub

  Public Overloads Function GetItem(ByVal ConversionType As GlobalARB.ConvType, _
                                    ByVal ConversionFrom As String) As GlobalARB
    For Each arb As GlobalARB In Me
      ' Conversion is the enum's integer value, so the requested direction is compared as an
      ' Integer too; for example, ScreenToApp gives 0 on both sides.
      If arb.Conversion.Equals(CInt(ConversionType)) AndAlso _
          arb.ConversionFrom.Equals(ConversionFrom) Then
        Return arb
      End If
    Next
    Return Nothing
  End Function

  Public Overloads Sub Remove(ByVal ConversionType As GlobalARB.ConvType, _
                              ByVal ConversionFrom As String)

    For Each arb As GlobalARB In Me
      If arb.Conversion.Equals(CInt(ConversionType)) AndAlso _
          arb.ConversionFrom.Equals(ConversionFrom) Then
        ' Exiting right after the removal keeps the For Each from continuing over a collection
        ' that has just changed, and it means only the first match is removed.
        Remove(arb)
        Exit For
      End If
    Next
  End Sub

  Public Overloads Function Contains(ByVal ConversionType As GlobalARB.ConvType, _
                                     ByVal ConversionFrom As String) As Boolean

    For Each arb As GlobalARB In Me
      If arb.Conversion.Equals(CInt(ConversionType)) AndAlso _
          arb.ConversionFrom.Equals(ConversionFrom) Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Overloads Function ContainsDeleted(ByVal ConversionType As GlobalARB.ConvType, _
                                            ByVal ConversionFrom As String) As Boolean

    ' Looks only at items removed since the last save, which Update clears once they have been
    ' deleted from the XML.
    For Each arb As GlobalARB In DeletedList
      If arb.Conversion.Equals(CInt(ConversionType)) AndAlso _
          arb.ConversionFrom.Equals(ConversionFrom) Then
        Return True
      End If
    Next
    Return False
  End Function

#End Region

#Region " Factory Methods "

  Friend Shared Function NewGlobalArbList() As GlobalARBList
    Return New GlobalARBList()
  End Function

  Friend Shared Function GetGlobalArbList(ByVal node As XmlNode) As GlobalARBList
    Return New GlobalARBList(node)
  End Function

  Private Sub New()
    MarkAsChild()
  End Sub

  Private Sub New(ByVal node As XmlNode)
    MarkAsChild()
    Fetch(node)
  End Sub

#End Region

#Region " Data Access "

  ''' <summary>
  ''' Load this object from the XML tree
  ''' </summary>
  ''' <remarks>Finds and loads all flag conversions of the global section</remarks>
  Private Sub Fetch(ByVal node As XmlNode)
    Dim oNodeList As XmlNodeList
    Dim xPath As String

    ' Change notifications are off while loading, so bound controls do not refresh for each added
    ' item.
    RaiseListChangedEvents = False

    ' descendant:: searches the whole subtree below node, so nested convert elements are found as
    ' well.
    xPath = "descendant::screen_to_app/convert"
    oNodeList = node.SelectNodes(xPath)
    For Each oNode As XmlNode In oNodeList
      Add(GlobalARB.GetGlobalARB(oNode))
    Next

    xPath = "descendant::app_to_screen/convert"
    oNodeList = node.SelectNodes(xPath)
    For Each oNode As XmlNode In oNodeList
      Add(GlobalARB.GetGlobalARB(oNode))
    Next

    RaiseListChangedEvents = True
  End Sub

  Friend Overloads Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData, Optional ByVal CreateDesignSection As Boolean = False)

    RaiseListChangedEvents = False

    ' delete any marked as deleted.
    For Each oARB As GlobalARB In DeletedList
      ' Deletions run before inserts and updates; DeleteSelf skips items that are not dirty or are
      ' still new.
      oARB.DeleteSelf(node)
    Next
    ' now that they are deleted, remove them.
    DeletedList.Clear()

    For Each oARB As GlobalARB In Me
      ' When CreateDesignSection is True, every item is written as a new convert element,
      ' including saved ones. Note that the item's own Insert and Update check
      ' parent.CreateDesignSection rather than this parameter.
      If oARB.IsNew OrElse CreateDesignSection Then
        oARB.Insert(node, document, parent)
      Else
        oARB.Update(node, document, parent)
      End If
    Next

    RaiseListChangedEvents = True
  End Sub

#End Region

End Class
