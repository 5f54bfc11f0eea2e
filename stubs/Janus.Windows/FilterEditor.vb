' Stand-in for Janus.Windows.FilterEditor (part of the commercial Janus control library, not
' served by any registry): only its list of built-in texts, which 002 fills with German texts.
Namespace Janus.Windows.FilterEditor

    Public Enum BuiltInText
        FilterEditor_ConditionName
        BeginsWithCaption
        BetweenCaption
        ContainsCaption
        EndsWithCaption
        EqualToCaption
        GreaterThanCaption
        GreaterThanOrEqualToCaption
        IsInCaption
        IsNullCaption
        IsZeroCaption
        LessThanCaption
        LessThanOrEqualToCaption
        NotBetweenCaption
        NotContainsCaption
        NotEqualToCaption
        NotInCaption
        NotIsNullCaption
        NotIsZeroCaption
        OperatorAndCaption
        OperatorAndNotCaption
        OperatorOrCaption
        OperatorOrNotCaption
        OperatorXorCaption
        OperatorXorNotCaption
        RootConditionLineText
        ConditionLineText
        SelectFieldCaption
        NotCaption
        True_Caption
        False_Caption
        ShowFieldsGroupBox
        RefuteConditionTip
        AcceptConditionTip
        RootConditionLineTip
        ConditionLineTip
        TodayCaption
    End Enum

    ''' <summary>Texts by key; a key never set gives back its own name.</summary>
    Public Class BuiltInTextCollection
        Private ReadOnly mTexts As New Dictionary(Of BuiltInText, String)

        ''' <summary>
        ''' A key never set gives its enum name in this stub, while Janus gives its own default text
        ''' for it.
        ''' </summary>
        Default Public Property Item(ByVal key As BuiltInText) As String
            Get
                Dim s As String = Nothing
                If mTexts.TryGetValue(key, s) Then Return s
                Return key.ToString()
            End Get
            Set(ByVal value As String)
                mTexts(key) = value
            End Set
        End Property
    End Class

    Public Class FilterEditor
        Inherits Control

        Private ReadOnly mTexts As New BuiltInTextCollection()

        Public ReadOnly Property BuiltInTextList As BuiltInTextCollection
            Get
                Return mTexts
            End Get
        End Property
    End Class

End Namespace
