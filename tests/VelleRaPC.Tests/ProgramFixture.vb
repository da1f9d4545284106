Imports System.IO
Imports System.Reflection
Imports VelleRa.BLL
Imports VelleRa.BLL.Core

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's own pieces as Program.Main does, on a database built by UpdateDatabase in a
''' temp folder: the settings, the log and Global.Init. One database for the whole assembly.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "VelleRaPC.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim dbFile As String = Path.Combine(Folder, Program.DBFILE_SHORTNAME)
        Assert.Equal(0, UpdateDatabase.Program.Main(New String() {dbFile}))
        Program.AppSettings = VelleRa.PC.Properties.Settings.Default
        Tools.XMLLog.Init(Path.Combine(Folder, Program.LOGFILE_SHORTNAME))
        [Global].Init(dbFile, Program.AppSettings.DBMaximumSize, VelleRa.PC.Resources.Texts._Label_EmptyGraph, Program.AppSettings.EnableRefDataCaching)
        [Global].CurrentUser = User.CreateDummyUser("tester", UserRole.Administrator)
    End Sub

    ''' <summary>Calls a private member (an event handler) of a form, as the form's own wiring would.</summary>
    Public Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    ''' <summary>Runs a job with the database file moved away, so that its saves fail.</summary>
    Public Shared Sub WithoutDatabase(job As Action)
        Dim db As String = Path.Combine(Folder, Program.DBFILE_SHORTNAME)
        File.Move(db, db & ".away")
        Try
            job()
        Finally
            File.Move(db & ".away", db)
        End Try
    End Sub

    ''' <summary>Reads a private field of a form (its controls are private).</summary>
    Public Shared Function Field(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target), T)
    End Function

    ''' <summary>
    ''' Runs a job while a timer answers the modal windows it opens, in order: a delegate acts on the window, "field|path"
    ''' (or a rooted path, for the dialog in field fileDialog) is typed into that Mono file dialog of owner and confirmed,
    ''' other text clicks the button of that text. Windows with no answer left are closed and returned; all answers must be used.
    ''' </summary>
    Public Shared Function Answer(run As Action, owner As Form, fileDialog As String, ParamArray answers As Object()) As List(Of Form)
        Dim unexpected As New List(Of Form), queue As New Queue(Of Object)(answers)
        Using t As New Timer() With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim w As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso x IsNot owner)
                                   If w Is Nothing Then Return
                                   If queue.Count = 0 Then unexpected.Add(w) : w.Close() : Return
                                   Dim a As Object = queue.Dequeue(), s As String = TryCast(a, String)
                                   If s Is Nothing Then
                                       CType(a, [Delegate]).DynamicInvoke(w)
                                   ElseIf s.Contains("|") OrElse Path.IsPathRooted(s) Then
                                       Dim p As String() = If(s.Contains("|"), s, fileDialog & "|" & s).Split("|"c)
                                       Dim fd As FileDialog = Field(Of FileDialog)(owner, p(0))
                                       FdControl(Of ComboBox)(fd, "fileNameComboBox").Text = p(1)
                                       FdControl(Of Button)(fd, "openSaveButton").PerformClick()
                                   Else
                                       Click(w, s)
                                   End If
                               End Sub
            t.Start()
            run()
        End Using
        Assert.Empty(queue)
        Return unexpected
    End Function

    ''' <summary>A control of Mono's file dialog (private fields of FileDialog).</summary>
    Public Shared Function FdControl(Of T)(fd As FileDialog, name As String) As T
        Return CType(GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(fd), T)
    End Function

    ''' <summary>Clicks the button with that text among the control's descendants.</summary>
    Public Shared Sub Click(c As Control, text As String)
        Dim all As New Stack(Of Control)(New Control() {c})
        Do
            Dim x As Control = all.Pop()
            If TypeOf x Is Button AndAlso x.Text = text Then CType(x, Button).PerformClick() : Return
            For Each y As Control In x.Controls : all.Push(y) : Next
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Global].Exit()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
