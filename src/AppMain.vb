' Starts a StrataFrame Windows application: Main subscribes shared handlers to framework startup
' events, then RunApplication raises them. SetDataSources registers a required SQL Server
' connection, InitApplication adds ParentForm to the application's forms and sets the message
' language, and ShowGateway turns off the gateway after the main form closes.
Imports MicroFour.StrataFrame.Application
Imports MicroFour.StrataFrame.Data

Public NotInheritable Class AppMain

    <STAThread()> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        AddHandler StrataFrameApplication.ShowGateway, AddressOf ShowGateway
        AddHandler StrataFrameApplication.InitializingApplication, AddressOf InitApplication
        AddHandler StrataFrameApplication.SetDataSources, AddressOf SetDataSources
        AddHandler StrataFrameApplication.UnhandledExceptionFound, AddressOf UnhandledExceptionFound
        AddHandler StrataFrameApplication.ShowLoginAndInitializeForm, AddressOf ShowLoginAndInitMainForm

        ' The handlers must be attached before this call, because RunApplication raises these
        ' events while it runs; the End after it terminates the process once it returns.
        StrataFrameApplication.RunApplication()

        End
    End Sub

    Private Shared Sub SetDataSources()
        ConnectionManager.ApplicationKey = "TransactionTest"
        ConnectionManager.ApplicationDefaultTitle = "TransactionTest Connection"
        ConnectionManager.ApplicationDefaultDescription = "This application connection is used by TransactionTest"
        ConnectionManager.AddRequiredDataSourceItem("", "SQL Connection", DataSourceTypeOptions.SqlServer, "MyDatabase", "This connection is used by WindowsApplication1.")
        ' Called last, so the key, titles and required item above are already registered when the
        ' connections are set.
        ConnectionManager.SetConnections()
    End Sub

    Private Shared Sub ShowGateway(ByVal e As ShowGatewayEventArgs)
        '
        ' False condtion forces the calling of the OnShowLoginAndInitializeForm
        ' method.
        '
        e.ShowGatewayAfterMainFormClose = False
    End Sub

    Private Shared Sub ShowLoginAndInitMainForm(ByVal e As ShowLoginAndInitFormEventArgs)
    End Sub


    Private Shared Sub InitApplication(ByVal e As InitializingApplicationEventArgs)
        e.Forms.Add(GetType(ParentForm))

        ' NOTE: Set active language for the application
        MicroFour.StrataFrame.UI.Localization.MessageKeyType = MicroFour.StrataFrame.Messaging.MessageKeyDataType.Int
        ' Uses the same "TransactionTest" name as the ApplicationKey set in SetDataSources.
        MicroFour.StrataFrame.UI.Localization.MessageLocaleID = MicroFour.StrataFrame.UI.Localization.GetActiveLanguage("TransactionTest")


    End Sub


    Private Shared Sub UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)
    End Sub

End Class
