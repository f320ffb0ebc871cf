Imports System.Configuration

Namespace My

    ''' <summary>
    ''' The start: the data folder that the exe's .config names (a NorriBex folder in the user's
    ''' documents when it names none), then the invoice form, or the customer form when the
    ''' argument is "customer".
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Dim dataFolder As String = ConfigurationManager.AppSettings("DataFolder")
            If String.IsNullOrEmpty(dataFolder) Then
                dataFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "NorriBex")
            End If
            Me.MainForm = StartForm(dataFolder, Me.CommandLineArgs)
        End Sub

    End Class

End Namespace
