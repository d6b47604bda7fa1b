' Stand-in for the commercial grid library: shared appearance objects and enumerations used by the
' program's grid designers. Most values are only kept; the grid applies the few that matter.

Namespace Infragistics.[Shared]

    ''' <summary>Base for the small settings objects: tells its owner that a value changed.</summary>
    Public MustInherit Class SettingsObject
        Friend Event SettingChanged As EventHandler

        Protected Sub NotifyChanged()
            RaiseEvent SettingChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        Solid
        Dotted
    End Enum

    Public Enum GradientStyle
        [Default] = 0
        Vertical
        Horizontal
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        WindowsXPCommand
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        EllipsisCharacter
    End Enum

    ''' <summary>Font settings of an appearance.</summary>
    Public Class FontData
        Inherits Infragistics.Shared.SettingsObject

        Private _bold As DefaultableBoolean
        Private _italic As DefaultableBoolean

        Public Property Bold As DefaultableBoolean
            Get
                Return _bold
            End Get
            Set(value As DefaultableBoolean)
                _bold = value
                NotifyChanged()
            End Set
        End Property

        ''' <summary>
        ''' Italic is Friend here, so code outside this assembly cannot set it directly, only
        ''' through ItalicAsString. Infragistics' FontData exposes Italic publicly.
        ''' </summary>
        Friend Property Italic As DefaultableBoolean
            Get
                Return _italic
            End Get
            Set(value As DefaultableBoolean)
                _italic = value
                NotifyChanged()
            End Set
        End Property

        Public Property BoldAsString As String
            Get
                Return _bold.ToString()
            End Get
            Set(value As String)
                Bold = ParseDefaultable(value)
            End Set
        End Property

        Public Property ItalicAsString As String
            Get
                Return _italic.ToString()
            End Get
            Set(value As String)
                Italic = ParseDefaultable(value)
            End Set
        End Property

        Private Shared Function ParseDefaultable(text As String) As DefaultableBoolean
            Dim result As DefaultableBoolean
            If [Enum].TryParse(If(text, "").Trim(), True, result) Then Return result
            Return DefaultableBoolean.Default
        End Function
    End Class

    ''' <summary>Colours and text settings of a grid element.</summary>
    Public Class Appearance
        Inherits Infragistics.Shared.SettingsObject

        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private ReadOnly _fontData As New FontData()

        Public Sub New()
            AddHandler _fontData.SettingChanged, Sub(s, e) NotifyChanged()
        End Sub

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                NotifyChanged()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                NotifyChanged()
            End Set
        End Property

        ''' <summary>
        ''' These auto-properties raise no change notification, unlike BackColor and ForeColor
        ''' above.
        ''' </summary>
        Public Property BackColor2 As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextTrimming As TextTrimming
        Public Property TextHAlignAsString As String = "Default"

        Public ReadOnly Property FontData As FontData
            Get
                Return _fontData
            End Get
        End Property
    End Class

End Namespace
