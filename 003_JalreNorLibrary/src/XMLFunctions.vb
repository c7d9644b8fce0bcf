' Provides helpers that read and write attributes on XmlElement nodes, which the business objects
' use to map their fields to XML. The typed readers return a default (an empty string, False or 0)
' when the node is not an element or has no such attribute, so a missing attribute reads the same
' as a default value. The writers share one rule: a boolean is stored as "1" only when true, and a
' string only when non-empty. Otherwise the attribute is left out, or removed when it already
' exists. Each Set routine updates an existing attribute in place and hands the absent case to the
' matching Add routine.
Option Explicit On

Imports System.Xml
Public Module XMLFunctions

    ''' <summary>
    ''' Returns the attribute text, or an empty string when the node is not an element or lacks the
    ''' attribute.
    ''' </summary>
    Public Function GetString(ByVal node As XmlNode, ByVal AttributeName As String) As String
        Dim element As XmlElement
        Dim ReturnValue As String

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                ReturnValue = element.Attributes(AttributeName).Value
                element = Nothing
                Return ReturnValue
            Else
                element = Nothing
            End If
        Else
            ' node may be document or node
        End If
        Return ""

    End Function

    Public Function GetBoolean(ByVal node As XmlNode, ByVal AttributeName As String) As Boolean
        Dim element As XmlElement

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                ' Only the exact text "1" reads as True; "true", "True" and "0" all read as False.
                Return element.Attributes(AttributeName).Value = "1"
            Else
                element = Nothing
            End If
        Else
            ' node may be document or node
        End If
        Return False

    End Function

    Public Function GetShort(ByVal node As XmlNode, ByVal AttributeName As String) As Int16
        Dim element As XmlElement
        Dim ReturnValue As Int16

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                ' CShort converts the text and throws on text that is not numeric or falls outside
                ' -32768 to 32767. For example, "12" gives 12 and "70000" overflows.
                ReturnValue = CShort(element.Attributes(AttributeName).Value)
                element = Nothing
                Return ReturnValue
            Else
                element = Nothing
            End If
        Else
            ' node may be document or node
        End If
        Return 0

    End Function
    Public Function GetInteger(ByVal node As XmlNode, ByVal AttributeName As String) As Int32
        Dim element As XmlElement
        Dim ReturnValue As Int32

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                ' CInt rounds fractional text to the nearest even number, so "2.5" gives 2 and
                ' "3.5" gives 4.
                ReturnValue = CInt(element.Attributes(AttributeName).Value)
                element = Nothing
                Return ReturnValue
            Else
                element = Nothing
            End If
        Else
            ' node may be document or node
        End If
        Return 0

    End Function
    Public Function GetByte(ByVal node As XmlNode, ByVal AttributeName As String) As Byte
        Dim element As XmlElement
        Dim ReturnValue As Byte

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                ' CByte accepts only 0 to 255, so "256" overflows.
                ReturnValue = CByte(element.Attributes(AttributeName).Value)
                element = Nothing
                Return ReturnValue
            Else
                element = Nothing
            End If
        Else
            ' node may be document or node
        End If
        Return 0

    End Function
    ''' <summary>
    ''' AttributeValue must not be Nothing, and the node must have an attribute collection.
    ''' SetNamedItem replaces an existing attribute of the same name, so a second call overwrites
    ''' the first.
    ''' </summary>
    Public Sub AddAttribute(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal AttributeName As String, ByVal AttributeValue As String)
        ' NB only adds attribute if exists and length>0
        Dim attribute As XmlAttribute
        If AttributeValue.Length > 0 Then
            attribute = document.CreateAttribute(AttributeName)
            attribute.Value = AttributeValue
            node.Attributes.SetNamedItem(attribute)
            attribute = Nothing
        End If
    End Sub
    ''' <summary>
    ''' False adds nothing and also leaves any existing attribute untouched; SetBooleanAttribute
    ''' handles the removal.
    ''' </summary>
    Public Sub AddBooleanAttribute(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal AttributeName As String, ByVal AttributeValue As Boolean)
        ' NB only adds attribute if value is true
        Dim attribute As XmlAttribute
        If AttributeValue Then
            attribute = document.CreateAttribute(AttributeName)
            attribute.Value = "1"
            node.Attributes.SetNamedItem(attribute)
            attribute = Nothing
        End If
    End Sub
    ''' <summary>
    ''' For an existing attribute, a non-empty value overwrites it and an empty value removes it.
    ''' For an absent one, AddAttribute skips empty values, so writing "" where there is no
    ''' attribute changes nothing. Non-element nodes are ignored.
    ''' </summary>
    Public Sub SetAttribute(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim element As XmlElement

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                If AttributeValue.Length > 0 Then
                    element.Attributes(AttributeName).Value = AttributeValue
                Else
                    element.RemoveAttribute(AttributeName)
                End If

            Else
                AddAttribute(node, document, AttributeName, AttributeValue)
            End If
            element = Nothing
        Else
            ' node may be document or node
        End If

    End Sub
    ''' <summary>
    ''' Example: blink="1" set to False removes the attribute, while an absent blink set to False
    ''' stays absent. A True value always leaves "1".
    ''' </summary>
    Public Sub SetBooleanAttribute(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal AttributeName As String, ByVal AttributeValue As Boolean)
        Dim element As XmlElement

        If TypeOf node Is XmlElement Then
            element = CType(node, XmlElement)
            If element.HasAttribute(AttributeName) Then
                If Not AttributeValue Then
                    element.RemoveAttribute(AttributeName)
                Else
                    element.Attributes(AttributeName).Value = "1"
                End If

            Else
                AddBooleanAttribute(node, document, AttributeName, AttributeValue)
            End If
            element = Nothing
        Else
            ' node may be document or node
        End If

    End Sub


End Module
