' Adds six WithEvents fields to the form: five pickers of the imported type and one text box, so
' methods can handle their events through Handles clauses.
Imports NorriBex.MyDateTimePickerControl
Partial Public Class norriBexSto
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
#Region "MY DECLARATIONS"


    ''' <summary>
    ''' Each field starts as Nothing; when a control is assigned, its Handles-based handlers attach
    ''' to it and detach from the previous control.
    ''' </summary>
    Private WithEvents m_picker3 As MyDateTimePicker
    Private WithEvents m_picker As MyDateTimePicker

    Private WithEvents m_picker4 As MyDateTimePicker
    Private WithEvents m_picker2 As MyDateTimePicker
    Private WithEvents TextBox3 As System.Windows.Forms.TextBox
    Private WithEvents m_picker1 As MyDateTimePicker
#End Region
End Class
