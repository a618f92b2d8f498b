''' <summary>
''' Colour table of the menus (AdminEvretix, Botones): the dark grey of the forms, with the
''' selected item a shade lighter. The text colour is set item by item by the callers.
''' </summary>
Public Class ColorPersonalizado
    Inherits ProfessionalColorTable

    Private ReadOnly _Fondo As Color = Color.FromArgb(64, 64, 64)
    Private ReadOnly _Seleccion As Color = Color.FromArgb(96, 96, 96)

    Public Overrides ReadOnly Property MenuStripGradientBegin As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return _Fondo
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return _Seleccion
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
        Get
            Return _Seleccion
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
        Get
            Return _Seleccion
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
        Get
            Return _Seleccion
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
        Get
            Return _Seleccion
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return Color.Black
        End Get
    End Property
End Class
