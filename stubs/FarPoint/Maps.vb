' Stand-in for the FarPoint spreadsheet grid (outside library, not served by any registry here): cell types,
' editors, key maps and the grid's option enums.
Namespace FarPoint.Win.Spread.CellType

    ''' <summary>Shows a cell value as text and turns typed text back into a value (general: text as typed).</summary>
    Public Class BaseCellType
        Public Overridable Function Format(ByVal value As Object) As String
            Return If(value Is Nothing, "", Convert.ToString(value))
        End Function

        Public Overridable Function Parse(ByVal text As String) As Object
            Return If(text = "", Nothing, text)
        End Function
    End Class

    ''' <summary>Decides which typed characters the in-cell editor takes.</summary>
    Public Class CellEditor
        Public Overridable Function IsValidChar(ByVal c As Char) As Boolean
            Return True
        End Function
    End Class

End Namespace

Namespace FarPoint.Win.Spread

    Public Enum ScrollBarPolicy
        AsNeeded
    End Enum

    Public Enum SplitBoxPolicy
        Never
    End Enum

    Public Enum ScrollTipPolicy
        Off
    End Enum

    Public Enum ScrollBarTrackPolicy
        Both
    End Enum

    Public Enum DragFillMode
        None
    End Enum

    Public Enum ClipboardOptions
        AllHeaders
    End Enum

    Public Enum InputMapMode
        WhenFocused
    End Enum

    Public Enum VerticalPosition
        Top
    End Enum

    Public Enum HorizontalPosition
        Left
    End Enum

    ''' <summary>Colours the grid is drawn with.</summary>
    Public Class SpreadSkin
        Public Property GridLineColor As Color = Color.LightGray
        Public Property HeaderBackColor As Color = SystemColors.Control
        Public Property HeaderForeColor As Color = SystemColors.ControlText
        Public Property SelectionBackColor As Color = Color.FromArgb(204, 224, 255)
    End Class

    ''' <summary>A key with its modifier keys.</summary>
    Public Class Keystroke
        Public ReadOnly Property KeyCode As Keys
        Public ReadOnly Property Modifiers As Keys

        Public Sub New(ByVal keyCode As Keys, ByVal modifiers As Keys)
            Me.KeyCode = keyCode
            Me.Modifiers = modifiers
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim k As Keystroke = TryCast(obj, Keystroke)
            Return k IsNot Nothing AndAlso k.KeyCode = KeyCode AndAlso k.Modifiers = Modifiers
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return KeyCode Or Modifiers
        End Function
    End Class

    ''' <summary>Something the grid does when a mapped key is pressed; source is the FpSpread.</summary>
    Public MustInherit Class Action
        Public MustOverride Sub PerformAction(ByVal source As Object)
    End Class

    ''' <summary>Keystrokes to action names.</summary>
    Public Class InputMap
        Private ReadOnly map As New Dictionary(Of Keystroke, String)

        Public Sub Put(ByVal key As Keystroke, ByVal actionName As String)
            map(key) = actionName
        End Sub

        Public Function [Get](ByVal key As Keystroke) As String
            Dim name As String = Nothing
            map.TryGetValue(key, name)
            Return name
        End Function
    End Class

    ''' <summary>Action names to actions.</summary>
    Public Class ActionMap
        Private ReadOnly map As New Dictionary(Of String, Action)

        Public Sub Put(ByVal actionName As String, ByVal act As Action)
            map(actionName) = act
        End Sub

        Public Function [Get](ByVal actionName As String) As Action
            Dim act As Action = Nothing
            If actionName IsNot Nothing Then map.TryGetValue(actionName, act)
            Return act
        End Function
    End Class

End Namespace
