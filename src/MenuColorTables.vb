''' <summary>
''' Renderers and color tables for the tray menu, so it follows the light or dark form.
''' </summary>
Namespace MenuColorTables

    ''' <summary>
    ''' Adds nothing to the base renderer and only passes its table on. As a type of its own it lets
    ''' a check such as Assert.IsType tell the light menu from the dark one.
    ''' </summary>
    Public Class RendererLight
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' The table gives the colors that the base renderer paints with. Any color this table does
        ''' not override keeps the ProfessionalColorTable default.
        ''' </summary>
        Public Sub New(ByVal table As ProfessionalColorTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' Has the same body as RendererLight; only its type differs, which is how the dark menu is
    ''' told apart.
    ''' </summary>
    Public Class RendererDark
        Inherits ToolStripProfessionalRenderer

        Public Sub New(ByVal table As ProfessionalColorTable)
            MyBase.New(table)
        End Sub
    End Class

    ''' <summary>
    ''' Takes every color from SystemColors, so the light menu follows the system palette. The
    ''' background and all three image-margin stops share Control, so the margin shows flat and not
    ''' as a gradient.
    ''' </summary>
    Public Class MenuColorTableLight
        Inherits ProfessionalColorTable

        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return SystemColors.Control
            End Get
        End Property

        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Return SystemColors.ControlDark
            End Get
        End Property

        ''' <summary>
        ''' The hovered item is drawn in ControlLight, set off by the ControlDark borders and
        ''' separators around it.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return SystemColors.ControlLight
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return SystemColors.ControlDark
            End Get
        End Property

        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Return SystemColors.ControlDark
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Uses fixed grays in three steps: 32 for the background and the margin, 64 for the menu
    ''' border and the hovered item, and 96 for the item border and the separator. Each step is
    ''' lighter, so the edges show against the fill.
    ''' </summary>
    Public Class MenuColorTableDark
        Inherits ProfessionalColorTable

        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                ' FromArgb with three arguments gives an opaque color (alpha 255). The value 32,
                ' 32, 32 matches the dark form's BackColor that WindowTests checks.
                Return Color.FromArgb(32, 32, 32)
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return Color.FromArgb(32, 32, 32)
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Return Color.FromArgb(32, 32, 32)
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return Color.FromArgb(32, 32, 32)
            End Get
        End Property

        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Return Color.FromArgb(64, 64, 64)
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return Color.FromArgb(64, 64, 64)
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return Color.FromArgb(96, 96, 96)
            End Get
        End Property

        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Return Color.FromArgb(96, 96, 96)
            End Get
        End Property
    End Class

End Namespace
