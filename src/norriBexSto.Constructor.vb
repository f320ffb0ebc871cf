Partial Class norriBexSto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that methods with a Handles clause naming HScrollBar3 receive its
    ''' events.
    ''' </summary>
    Private WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    
    Public Sub New()
        MyBase.New()
        ' Every counter, running total and text buffer starts at zero or an empty string here,
        ' before any control is built.
        Count = 0
        Countd1 = 0
        ButtomRecord = 0
        ButtomRecord6 = 0
        UpButtom = 0
        ACount = 0
        ACountd1 = 0
        AButtomRecord = 0
        AButtomRecord6 = 0
        AUpButtom = 0
        ADataLong = 0
        ADgId1 = 0
        ALGrid1 = 0
        BCount = 0
        BCountd1 = 0
        BButtomRecord = 0
        BButtomRecord6 = 0
        BUpButtom = 0
        BDataLong = 0
        BDgId1 = 0
        BLGrid1 = 0
        TempYearMonth = ""
        ItemTotal = 0
        ItemDiscount = 0
        ItemTax = 0
        ItemGrand = 0
        ItemQuantity = 0
        ItemPrice = 0
        ItemEarn = 0
        UpbotBoolen = 0
        Upbot = 0
        FillerSeqSearch = ""
        WriteFileTextTrue = ""
        WriteFileText = ""
        WriteFileSeqno = 0
        WriteFileSize = 0
        WriteFileTotalSize = 0
        WriteFileTotalSize1 = 0
        FillerPos = ""
        FillerPos1 = ""
        ' VB array bounds are upper indices, so (6) gives seven elements numbered 0 to 6.
        ' DailyDrawNoB likewise gets 65 slots and MTotDrawNo gets 2.
        DataDrawNo = New DataDraw(6) {}
        DataDrawNo1 = New DataDraw1(6) {}
        DataDrawNo2 = New DataDraw2(6) {}
        DailyDrawNoB = New DailyList(64) {}
        MTotDrawNo = New MTotDraw(1) {}
        InitializeComponent()

        ' The picker takes over the placeholder label's spot. It copies the label's Location and
        ' Size, joins the same parent, and then the label is removed. labelPlaceHolder and its
        ' Parent must be non-Nothing at this point, or the Controls access throws.
        m_picker = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker.Location = labelPlaceHolder.Location
        m_picker.Size = labelPlaceHolder.Size
        labelPlaceHolder.Parent.Controls.Add(m_picker)
        labelPlaceHolder.Parent.Controls.Remove(labelPlaceHolder)
        ' Format is set only after the picker has been placed in its parent.
        m_picker.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long

        ' The same swap is repeated for each remaining placeholder, so each of the five pickers
        ' matches its label's position and size.
        m_picker1 = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker1.Location = labelPlaceHolder1.Location
        m_picker1.Size = labelPlaceHolder1.Size
        labelPlaceHolder1.Parent.Controls.Add(m_picker1)
        labelPlaceHolder1.Parent.Controls.Remove(labelPlaceHolder1)
        m_picker1.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long

        m_picker2 = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker2.Location = labelPlaceHolder2.Location
        m_picker2.Size = labelPlaceHolder2.Size
        labelPlaceHolder2.Parent.Controls.Add(m_picker2)
        labelPlaceHolder2.Parent.Controls.Remove(labelPlaceHolder2)
        m_picker2.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long

        m_picker3 = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker3.Location = labelPlaceHolder3.Location
        m_picker3.Size = labelPlaceHolder3.Size
        labelPlaceHolder3.Parent.Controls.Add(m_picker3)
        labelPlaceHolder3.Parent.Controls.Remove(labelPlaceHolder3)
        m_picker3.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long

        m_picker4 = New MyDateTimePickerControl.MyDateTimePicker()
        m_picker4.Location = labelPlaceHolder4.Location
        m_picker4.Size = labelPlaceHolder4.Size
        labelPlaceHolder4.Parent.Controls.Add(m_picker4)
        labelPlaceHolder4.Parent.Controls.Remove(labelPlaceHolder4)
        m_picker4.Format = MyDateTimePickerControl.MyDateTimePickerFormat.Long
    End Sub

    ''' <summary>
    ''' Nothing is released here beyond what the base Form disposes.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        MyBase.Dispose(disposing)
    End Sub

End Class
