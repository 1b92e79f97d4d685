' Stand-in for PresentationControls.CheckBoxComboBox (a combo box whose list items carry check
' boxes), which is not to be had here. Only the members the callers use: the designer's
' CheckBoxProperties and DisplayMemberSingleItem; the items themselves are those of the ComboBox.
Imports System.Drawing
Imports System.Windows.Forms

Namespace PresentationControls

    ''' <summary>Look of the check boxes in the drop-down list.</summary>
    Public Class CheckBoxProperties
        Public Property ForeColor As Color = SystemColors.ControlText
    End Class

    Public Class CheckBoxComboBox
        Inherits ComboBox

        Private m_Props As New CheckBoxProperties

        Public Property CheckBoxProperties As CheckBoxProperties
            Get
                Return m_Props
            End Get
            Set(ByVal value As CheckBoxProperties)
                m_Props = If(value, New CheckBoxProperties)
                ForeColor = m_Props.ForeColor
            End Set
        End Property

        ''' <summary>Member shown when one item is checked; empty shows the item itself.</summary>
        Public Property DisplayMemberSingleItem As String = ""
    End Class
End Namespace
