Imports VelleRa.PC.Properties
Imports System.Threading
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Security.Principal
Imports VelleRa.BLL.Core
Imports VelleRa.BLL
Imports System.Globalization
Imports System.IO
Imports VelleRa.BLL.Tools


Module Program

    Public Const DBFILE_SHORTNAME As String = "VelleRa.sdf"
    Public Const LOGFILE_SHORTNAME As String = "Log.xml"
    Public AppSettings As Settings

    <STAThread>
    Sub Main()

        'To allow running only one instance of the app
        Dim appRunInstanceFree As Boolean
        ' The "Local\" prefix limits the mutex to the current session, and the assembly full name
        ' includes the version, so only a second copy of the same build is blocked. The flag is
        ' True only when this call created the mutex.
        Dim mainInstanceMutex As Mutex = New Mutex(False, "Local\" & Assembly.GetExecutingAssembly().FullName, appRunInstanceFree)
        If Not appRunInstanceFree Then
            Exit Sub
        End If

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        AppSettings = Settings.Default

        'If in case setting file is updated with higher version of the app.
        If AppSettings.DoSettingsUpgrade Then
            ' Clearing the flag and saving right after Upgrade keeps the upgrade from running
            ' again on the next start.
            AppSettings.Upgrade()
            AppSettings.DoSettingsUpgrade = False
            ' Mono saves strings left at their default as empty values; assigning them keeps them.
            AppSettings.Language = AppSettings.Language : AppSettings.IAAdditionalDataTemplate = AppSettings.IAAdditionalDataTemplate
            AppSettings.Save()
        End If

        ' The log is opened before the database so that a database failure can still be written to
        ' it.
        Tools.XMLLog.Init(Path.Combine(Application.StartupPath, LOGFILE_SHORTNAME))
        Tools.XMLLog.CleanUpLog(8)

        'Set the unhandled exception mode to force all Windows Forms errors to go through our handler
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)

        'Add the event handler for handling non-UI thread exceptions to the event. 
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        ' Mono hands exceptions from UI messages to Application.ThreadException whatever the mode; they come here too.
        AddHandler Application.ThreadException, Sub(s, te) OnUnhandledException(s, New UnhandledExceptionEventArgs(te.Exception, True))

        Try
            'Init global database.
            [Global].Init(IO.Path.Combine(Application.StartupPath, DBFILE_SHORTNAME), AppSettings.DBMaximumSize, Resources.Texts._Label_EmptyGraph, AppSettings.EnableRefDataCaching)
        Catch ex As Exception
            Dim errorText As String = String.Format(Resources.Texts._Msg_DatabaseError, DBFILE_SHORTNAME)
            Dim logEntryStr As String = String.Format("{0}" & ControlChars.CrLf & ControlChars.CrLf & "{1}" & ControlChars.CrLf & ControlChars.CrLf & "Stack trace: {2}", errorText, ex.Message, ex.StackTrace)
            Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, logEntryStr)
            Utils.ShowErrorBox(errorText)
            Exit Sub
        End Try

        'Init the current user.
        Dim currentDomain As AppDomain = Thread.GetDomain
        ' This must be set before Thread.CurrentPrincipal is read. Otherwise the principal is not
        ' a WindowsPrincipal and the DirectCast fails.
        currentDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)
        Dim currentPrincipal As WindowsPrincipal = DirectCast(Thread.CurrentPrincipal, WindowsPrincipal)
        'When it is the adminstrator running the app, set the current user as Admin, so that he can access the admin tools.
        [Global].CurrentUser = User.CreateDummyUser(Thread.CurrentPrincipal.Identity.Name, If(currentPrincipal.IsInRole(WindowsBuiltInRole.Administrator), UserRole.Administrator, UserRole.StandardUser))

        'Translate the application to the language previously selected by the user (stored in the configuration file).
        Try
            ' An empty or unknown language name throws here. The error is ignored and the system
            ' UI culture stays in use.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo(AppSettings.Language)
        Catch
        End Try

        'load the emptyGraphText once translated
        [Global].UpdateNoDataLabel(Resources.Texts._Label_EmptyGraph)

        Try
            Application.Run(New Forms.Start())
        Finally
            [Global].[Exit]()
            GC.KeepAlive(mainInstanceMutex)
        End Try
    End Sub

    Private Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        'The unhandled non-UI thread exceptions end up here.
        Dim logEntryStr As String
        ' ExceptionObject need not be an Exception, so a plain-text fallback is built.
        Dim ex As Exception = TryCast(e.ExceptionObject, Exception)
        If ex IsNot Nothing Then
            logEntryStr = String.Format("{0}" & ControlChars.CrLf & ControlChars.CrLf & "Stack trace: {1}", ex.Message, ex.StackTrace)
        Else
            logEntryStr = String.Format("Native error: {0}", e.ExceptionObject.ToString())
        End If
        Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, logEntryStr)

        Utils.ShowErrorBox(String.Format(Resources.Texts._Msg_FatalError, logEntryStr))
    End Sub

End Module
