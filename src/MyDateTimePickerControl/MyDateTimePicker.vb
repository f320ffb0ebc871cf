Namespace MyDateTimePickerControl

    ''' <summary>
    ''' The date picker that the forms put in place of each labelPlaceHolder; Windows Forms'
    ''' DateTimePicker does the work, and Format takes the program's own Long and Short.
    ''' </summary>
    Public Class MyDateTimePicker
        Inherits System.Windows.Forms.DateTimePicker

        Public Shadows Property Format() As MyDateTimePickerFormat
            Get
                If MyBase.Format = DateTimePickerFormat.Short Then Return MyDateTimePickerFormat.Short
                Return MyDateTimePickerFormat.Long
            End Get
            Set(ByVal value As MyDateTimePickerFormat)
                If value = MyDateTimePickerFormat.Short Then
                    MyBase.Format = DateTimePickerFormat.Short
                Else
                    MyBase.Format = DateTimePickerFormat.Long
                End If
            End Set
        End Property

    End Class

End Namespace
