' Holds appearance settings as shared fields, so every caller reads and writes one copy: colour
' strings for forms, buttons, inputs and two grid styles, a text appearance number, and the
' colours for mandatory fields.
Imports RTLSolutionCS

Public Class FormAppearance

    Public Shared iFormAppearance, iFormBackColor As String
    Public Shared iButtonColor, iButtonBackColor, iInputColor, iInputBackColor As String
    Public Shared iGridColor1, iGridBackColor1 As String
    Public Shared iGridColor2, iGridBackColor2 As String
    Public Shared iTextAppear As Short

    ''' <summary>
    ''' Starts off and changes only through Acivate and Deactivate.
    ''' </summary>
    Friend Shared bUserFormSettingsEnabled As Boolean = False
    Public Shared bSetColor As Boolean = False

    ''' <summary>
    ''' Mandatory fields default to black text on light yellow until a caller sets other colours.
    ''' </summary>
    Private Shared _MandatoryBackColor As Color = Color.LightYellow
    Public Shared Property MandatoryBackColor() As Color
        Get
            Return _MandatoryBackColor
        End Get
        Set(ByVal Value As Color)
            _MandatoryBackColor = Value
        End Set
    End Property

    Private Shared _MandatoryForeColor As Color = Color.Black
    Public Shared Property MandatoryForeColor() As Color
        Get
            Return _MandatoryForeColor
        End Get
        Set(ByVal Value As Color)
            _MandatoryForeColor = Value
        End Set
    End Property


    Public Shared Sub Acivate()
        bUserFormSettingsEnabled = True
    End Sub
    Public Shared Sub Deactivate()
        bUserFormSettingsEnabled = False
    End Sub
End Class
