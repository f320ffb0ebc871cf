' Declares the two format choices, Long and Short, in MyDateTimePickerControl.
Namespace MyDateTimePickerControl

    Public Enum MyDateTimePickerFormat
        [Long]
        [Short]
    End Enum

End Namespace
