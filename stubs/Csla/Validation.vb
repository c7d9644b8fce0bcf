' Stand-in for the CSLA framework's validation rules (outside code that no registry serves): rules
' are registered per property, run on CheckRules, and each failing rule leaves a BrokenRule.
Imports System.Text.RegularExpressions

Namespace Csla.Validation

    Public Delegate Function RuleHandler(ByVal target As Object, ByVal e As RuleArgs) As Boolean

    <Serializable()> _
    Public Class RuleArgs

        Private mPropertyName As String
        Private mFriendlyName As String
        Private mDescription As String = String.Empty

        Public Sub New(ByVal propertyName As String, ByVal friendlyName As String)
            mPropertyName = propertyName
            mFriendlyName = friendlyName
        End Sub

        Public ReadOnly Property PropertyName() As String
            Get
                Return mPropertyName
            End Get
        End Property

        Public ReadOnly Property PropertyFriendlyName() As String
            Get
                Return mFriendlyName
            End Get
        End Property

        Public Property Description() As String
            Get
                Return mDescription
            End Get
            Set(ByVal value As String)
                mDescription = value
            End Set
        End Property

    End Class

    <Serializable()> _
    Public Class BrokenRule

        Private mRuleName As String
        Private mDescription As String

        Friend Sub New(ByVal ruleName As String, ByVal description As String)
            mRuleName = ruleName
            mDescription = description
        End Sub

        Friend ReadOnly Property RuleName() As String
            Get
                Return mRuleName
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property

    End Class

    <Serializable()> _
    Public Class BrokenRulesCollection

        Private mRules As New List(Of BrokenRule)

        Public ReadOnly Property Count() As Integer
            Get
                Return mRules.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As BrokenRule
            Get
                Return mRules(index)
            End Get
        End Property

        Friend Sub Add(ByVal ruleName As String, ByVal description As String)
            Remove(ruleName)
            mRules.Add(New BrokenRule(ruleName, description))
        End Sub

        Friend Sub Remove(ByVal ruleName As String)
            mRules.RemoveAll(Function(rule) rule.RuleName = ruleName)
        End Sub

        ''' <summary>The descriptions, one a line.</summary>
        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, mRules.Select(Function(rule) rule.Description))
        End Function

    End Class

    ''' <summary>The rules of one business object.</summary>
    Public Class ValidationRules

        Private mTarget As Object
        Private mRules As New List(Of KeyValuePair(Of RuleHandler, RuleArgs))
        Private mBrokenRules As BrokenRulesCollection

        Friend Sub New(ByVal target As Object, ByVal brokenRules As BrokenRulesCollection)
            mTarget = target
            mBrokenRules = If(brokenRules, New BrokenRulesCollection)
        End Sub

        Public Sub AddRule(ByVal handler As RuleHandler, ByVal propertyName As String)
            AddRule(handler, New RuleArgs(propertyName, propertyName))
        End Sub

        Public Sub AddRule(ByVal handler As RuleHandler, ByVal args As RuleArgs)
            mRules.Add(New KeyValuePair(Of RuleHandler, RuleArgs)(handler, args))
        End Sub

        Public Sub CheckRules()
            CheckRules(Nothing)
        End Sub

        ''' <summary>Runs the rules of one property, or all rules when propertyName is Nothing.</summary>
        Friend Sub CheckRules(ByVal propertyName As String)
            ' Each matching rule runs in the order it was added, with no priorities and no stop
            ' after a broken rule. In CSLA, rules have priorities and processing can stop once a
            ' rule breaks, and CheckRules(propertyName) is public rather than Friend.
            For index As Integer = 0 To mRules.Count - 1
                Dim rule As KeyValuePair(Of RuleHandler, RuleArgs) = mRules(index)
                If propertyName Is Nothing OrElse rule.Value.PropertyName = propertyName Then
                    Dim ruleName As String = rule.Key.Method.Name & "/" & rule.Value.PropertyName & "/" & index
                    rule.Value.Description = String.Empty
                    If rule.Key.Invoke(mTarget, rule.Value) Then
                        mBrokenRules.Remove(ruleName)
                    Else
                        mBrokenRules.Add(ruleName, rule.Value.Description)
                    End If
                End If
            Next
        End Sub

        Friend Function GetBrokenRules() As BrokenRulesCollection
            Return mBrokenRules
        End Function

    End Class

    ''' <summary>Rules that many business objects share.</summary>
    Public NotInheritable Class CommonRules

        Private Sub New()
        End Sub

        Private Shared Function GetValue(ByVal target As Object, ByVal e As RuleArgs) As Object
            Return target.GetType.GetProperty(e.PropertyName).GetValue(target, Nothing)
        End Function

        Public Shared Function StringRequired(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            If Convert.ToString(GetValue(target, e)).Length > 0 Then Return True
            ' All the shared rules write fixed English descriptions. CSLA takes its rule texts
            ' from its localized resources.
            e.Description = e.PropertyFriendlyName & " required"
            Return False
        End Function

        Public Shared Function StringMaxLength(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            Dim max As Integer = CType(e, MaxLengthRuleArgs).MaxLength
            If Convert.ToString(GetValue(target, e)).Length <= max Then Return True
            e.Description = e.PropertyFriendlyName & " can not exceed " & max & " characters"
            Return False
        End Function

        Public Shared Function IntegerMaxValue(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            Dim max As Integer = CType(e, IntegerMaxValueRuleArgs).MaxValue
            If Convert.ToInt32(GetValue(target, e)) <= max Then Return True
            e.Description = e.PropertyFriendlyName & " can not exceed " & max
            Return False
        End Function

        Public Shared Function IntegerMinValue(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            Dim min As Integer = CType(e, IntegerMinValueRuleArgs).MinValue
            If Convert.ToInt32(GetValue(target, e)) >= min Then Return True
            e.Description = e.PropertyFriendlyName & " can not be less than " & min
            Return False
        End Function

        Public Shared Function RegExMatch(ByVal target As Object, ByVal e As RuleArgs) As Boolean
            Dim pattern As String = CType(e, RegExRuleArgs).Regex
            If Regex.IsMatch(Convert.ToString(GetValue(target, e)), pattern) Then Return True
            e.Description = e.PropertyFriendlyName & " does not match the pattern " & pattern
            Return False
        End Function

        Public Class MaxLengthRuleArgs
            Inherits RuleArgs
            Private mMaxLength As Integer
            Public Sub New(ByVal propertyName As String, ByVal maxLength As Integer)
                MyBase.New(propertyName, propertyName)
                mMaxLength = maxLength
            End Sub
            Friend ReadOnly Property MaxLength() As Integer
                Get
                    Return mMaxLength
                End Get
            End Property
        End Class

        Public Class IntegerMaxValueRuleArgs
            Inherits RuleArgs
            Private mMaxValue As Integer
            Public Sub New(ByVal propertyName As String, ByVal maxValue As Integer)
                MyBase.New(propertyName, propertyName)
                mMaxValue = maxValue
            End Sub
            Friend ReadOnly Property MaxValue() As Integer
                Get
                    Return mMaxValue
                End Get
            End Property
        End Class

        Public Class IntegerMinValueRuleArgs
            Inherits RuleArgs
            Private mMinValue As Integer
            Public Sub New(ByVal propertyName As String, ByVal minValue As Integer)
                MyBase.New(propertyName, propertyName)
                mMinValue = minValue
            End Sub
            Friend ReadOnly Property MinValue() As Integer
                Get
                    Return mMinValue
                End Get
            End Property
        End Class

        Public Class RegExRuleArgs
            Inherits RuleArgs
            Private mRegex As String
            Public Sub New(ByVal propertyName As String, ByVal regex As String)
                MyBase.New(propertyName, propertyName)
                mRegex = regex
            End Sub
            Friend ReadOnly Property Regex() As String
                Get
                    Return mRegex
                End Get
            End Property
        End Class

    End Class

End Namespace
