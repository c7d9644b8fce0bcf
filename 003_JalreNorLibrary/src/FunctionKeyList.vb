Imports System.Xml
Imports Csla

''' <summary>
''' FunctionKeyList object.
''' </summary>
''' <remarks>
''' This class is a child collection of <see cref="FunctionKey"/> objects.
''' </remarks>
<Serializable()> _
Public Class FunctionKeyList
  Inherits BusinessListBase(Of FunctionKeyList, FunctionKey)

#Region " Business Methods "

  ''' <summary>
  ''' Adds a new FunctionKey item to the collection.
  ''' </summary>
  ''' <param name="FKeyNum">FKeyNum</param>
  ''' <remarks></remarks>
  Public Sub Assign(ByVal FKeyNum As Byte)

    ' test if item already exists in collection
    If Not Contains(FKeyNum) Then
      Dim FKey As FunctionKey = FunctionKey.NewFunctionKey(FKeyNum)

      Add(FKey)
    Else
      ' Key numbers stay unique in the list, and assigning one twice throws.
      Throw New InvalidOperationException( _
        "FKeyNum already assigned")
    End If

  End Sub
  Public Function GetItem(ByVal FKeyNum As Byte) As FunctionKey

    Dim FKey As FunctionKey

    For Each FKey In Me
      If FKey.FKeyNum.Equals(FKeyNum) Then
        Return FKey
      End If
    Next

    ' Returns Nothing when no key has that number.
    Return Nothing

  End Function

  ''' <summary>
  ''' Removes a FunctionKey item from the collection.
  ''' </summary>
  ''' <param name="FKeyNum">FKeyNum</param>
  ''' <remarks></remarks>
  Public Overloads Sub Remove(ByVal FKeyNum As Byte)

    Dim FKey As FunctionKey

    For Each FKey In Me
      If FKey.FKeyNum.Equals(FKeyNum) Then
        Remove(FKey)
        ' Leaving right after Remove is required. Continuing a For Each over the changed list
        ' would raise InvalidOperationException.
        Exit For
      End If
    Next

  End Sub

  ''' <summary>
  ''' Returns true if a FunctionKey item is in the collection.
  ''' </summary>
  ''' <param name="FKeyNum">FKeyNum</param>
  ''' <remarks></remarks>
  Public Function Contains(ByVal FKeyNum As Byte) As Boolean

    Dim FKey As FunctionKey

    For Each FKey In Me
      If FKey.FKeyNum.Equals(FKeyNum) Then
        Return True
      End If
    Next

    Return False

  End Function

  ''' <summary>
  ''' Returns true if a FunctionKey item is in the deleted list.
  ''' </summary>
  ''' <param name="FKeyNum">FKeyNum</param>
  ''' <remarks></remarks>
  Public Function ContainsDeleted(ByVal FKeyNum As Byte) As Boolean

    Dim FKey As FunctionKey

    For Each FKey In DeletedList
      If FKey.FKeyNum.Equals(FKeyNum) Then
        Return True
      End If
    Next

    Return False

  End Function

  Public Sub CenterLabels()
    Dim FKey As FunctionKey
    For Each FKey In Me
      FKey.CenterFKey()
    Next
  End Sub
  ''' <summary>
  ''' Returns the first broken rule in a collection object if it exists
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetBrokenRules() As String
    Dim BrokenRules As Validation.BrokenRulesCollection
    For Each item As FunctionKey In Me
      If Not item.IsValid Then
        BrokenRules = item.BrokenRulesCollection
        ' Only the first broken rule of the first invalid key is reported. Nothing means every
        ' key is valid.
        Return BrokenRules(0).Description
      End If
    Next
    Return Nothing
  End Function


#End Region

#Region " Factory Methods "

  Friend Shared Function NewFunctionKeyList() As FunctionKeyList

    Return New FunctionKeyList

  End Function

  Friend Shared Function GetFunctionKeyList(ByVal node As XmlNode, ByVal document As XmlDocument) As FunctionKeyList

    Return New FunctionKeyList(node, document)

  End Function

#End Region

#Region " Constructor "
  ''' <summary>
  ''' Creates an empty child collection.
  ''' </summary>
  Private Sub New()
    MarkAsChild()
  End Sub

  ''' <summary>
  ''' Fetches a collection of business objects from the data source identified by the node.
  ''' </summary>
  Private Sub New(ByVal node As XmlNode, ByVal document As XmlDocument)
    MarkAsChild()
    Fetch(node, document)
  End Sub

#End Region

#Region " Data Access "

  ''' <summary>
  ''' Reads data from the datanode.
  ''' </summary>
  ''' <param name="node">The node that contains the function keys.</param>
  ''' <param name="document">The document containing the node.</param>
  Private Sub Fetch(ByVal node As XmlNode, ByVal document As XmlDocument)
    ' Initiate some variables.
    RaiseListChangedEvents = False
    ' Loop through the list of function keys, filling empty boxes up to the next 
    ' available box.
    Dim intCheck As Integer
    Dim strFkeyPath As String = "descendant::functionkeys/functionkey"
    ' Keys are expected in ascending num order. With keys 2 and 5 in the file, the list gets a
    ' blank 1, key 2, blanks 3 and 4, key 5, then blanks 6 to 8.
    Dim ListOfFKeys As XmlNodeList = node.SelectNodes(strFkeyPath)
    intCheck = 1
    Dim bytNextFKey As Byte
    Dim ActNode As XmlNode
    Dim NewNode As XmlNode

    For Each ActNode In ListOfFKeys
      ' Find the next f-key after intcheck in the file.
      bytNextFKey = XMLFunctions.GetByte(ActNode, "num")
      ' Loop between intcheck and bytnextfkey, adding new fkeys.
      For intCheck = intCheck To bytNextFKey - 1
        ' Add a new fkey to the collection.
        NewNode = document.CreateElement("functionkey")
        ' Blank elements exist only to feed GetFunctionKey. They are never attached to the
        ' document, and the keys built from them come back old and clean.
        XMLFunctions.AddAttribute(NewNode, document, "num", intCheck.ToString)
        XMLFunctions.AddAttribute(NewNode, document, "label1", String.Empty)
        XMLFunctions.AddAttribute(NewNode, document, "label2", String.Empty)
        Add(FunctionKey.GetFunctionKey(NewNode))
      Next
      ' Add the actual added node.
      Add(FunctionKey.GetFunctionKey(ActNode))
      ' After the inner loop, intCheck equals the num just read, so this moves one past it. If a
      ' num is not above the previous one, no blanks are added.
      intCheck += 1
    Next
    ' Add nodes up to 8
    Dim Temp As XmlNode
    ' With no keys in the file, intCheck is still 1, so the list stays empty rather than padded.
    ' After a key numbered 8 or more, no padding is added.
    If intCheck > 1 Then
      For intCheck = intCheck To 8
        Temp = document.CreateElement("functionkey")
        XMLFunctions.AddAttribute(Temp, document, "num", intCheck.ToString)
        XMLFunctions.AddAttribute(Temp, document, "label1", String.Empty)
        XMLFunctions.AddAttribute(Temp, document, "label2", String.Empty)
        Add(FunctionKey.GetFunctionKey(Temp))
      Next
    End If
    ' Set some settings
    RaiseListChangedEvents = True
  End Sub
  ''' <summary>
  ''' Method called to insert or update the child classes that this class contains.
  ''' </summary>
  ''' <param name="node">The node in which the data should be stored.</param>
  ''' <param name="document">The document in which the data is being stored.</param>
  ''' <param name="parent">A reference to the parent class containing this child.</param>
  ''' <param name="CreateDesignSection">Boolean.  THis is a flag.  If it is true then all 
  ''' the parent classes to this one are voiding the is clean and is dirty facilities.
  ''' All nodes will be created, or recreated.</param>
  ''' <remarks></remarks>
  Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As Object, Optional ByVal CreateDesignSection As Boolean = False)

    RaiseListChangedEvents = False

    ' find deleted items and delete from xml file
    Dim child As FunctionKey
    Dim temp As String
    For Each child In DeletedList
      ' FunctionKey.DeleteSelf skips keys that are new or clean.
      child.DeleteSelf(node)
    Next

    ' Can be deleted because the children are already deleted.
    DeletedList.Clear()


    ' Existing objects are removed from the document before they are written again.

    For Each child In Me
      If Not child.IsNew Then
        'NOTE: next line is hack to mark object as dirty.
        temp = child.Label1
        If temp.Equals(String.Empty) Then
          ' Label1 is set to a different value and back. This marks the key dirty without
          ' changing its label, which is needed because DeleteSelf does nothing on a clean key.
          ' DeleteSelf then removes the element and MarkNew makes the key new.
          child.Label1 = "updated"
        Else
          child.Label1 = String.Empty
        End If
        child.Label1 = temp
        child.DeleteSelf(node)
      End If
    Next

    ' Now loop through all existing items in the Me collection.
    For Each child In Me
      ' The loop above leaves every previously saved key new, so those keys are written again
      ' through Insert. Under a parent that is not GlobalData, a key with both labels empty ends
      ' up with no element.
      If child.IsNew OrElse CreateDesignSection = True Then
        ' will create a new record
        child.Insert(node, document, CreateDesignSection, parent)
      Else
        ' will update existing record
        child.Update(node, document, CreateDesignSection, parent)
      End If
    Next
    ' Set some settings
    RaiseListChangedEvents = True

  End Sub

#End Region

End Class
