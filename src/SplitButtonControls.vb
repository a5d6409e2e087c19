Namespace Global.SplitButtonControls

    Public Class ButtonNC
        Inherits Button
    End Class

    Public Class CheckBoxNC
        Inherits CheckBox
    End Class

    Public Class ComboBoxNC
        Inherits ComboBox
    End Class

    Public Class DropDownButton
        Inherits Button
    End Class

    Public Class HeadingLine
        Inherits Control
    End Class

    Public Class LabelNC
        Inherits Label
    End Class

    Public Class PanelBlueBorder
        Inherits Panel
    End Class

    Public Class PanelFormBack
        Inherits Panel
    End Class

    Public Class PanelHeadingUnderlineTop
        Inherits Panel
    End Class

    Public Class PanelNC
        Inherits Panel
    End Class

    Public Class PictureBoxNC
        Inherits PictureBox
    End Class

    Public Class SpinBoxNC
        Inherits NumericUpDown
    End Class

    Public Class SplitButton
        Inherits Button
    End Class

    Public Class TabControlNC
        Inherits TabControl
    End Class

    Public Class TextBoxNC
        Inherits TextBox
    End Class

End Namespace
