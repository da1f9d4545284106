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

    ''' <summary>Reads a private field of a form (its controls are private).</summary>
    Public Shared Function Field(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        [Global].Exit()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
