Imports System.IO

Namespace Forms
    Partial Public Class Start

#Region " Members "

        ''' <summary>
        ''' Non-null only while an individual-assessment window is open. The exit prompt checks it,
        ''' and Settings stays disabled while it is set.
        ''' </summary>
        Private _ia As IAMain
        Private _ns As NSMain
        Private Shared _help As Help ' Singleton instance. Instances of _help form are referenced by the forms that display the Help on one or more topics.

#End Region

#Region " Constructors "

        Public Sub New()
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            _ia = Nothing
            _ns = Nothing
            _help = Nothing

            ' Show build version.
            lblVersion.Text = String.Format( _
                "v{0}", System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(3))
        End Sub

#End Region

#Region " Methods & Event Handlers "

        '-- Form Events --'

        Private Sub Start_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

            ' Prompt for confirmation if exiting the whole app.
            If Not _ia Is Nothing _
                OrElse Not _ns Is Nothing Then
                ' Only open assessment or survey windows trigger this prompt. Calculator windows
                ' are not tracked and never do. Answering No cancels the close, so the app and
                ' every open window stay as they are.
                If Utils.ShowQuestionBox(Resources.Texts._Msg_ExitWarning) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                Else
                    ' Mono closes this form before asking the others, so they are closed (and ask to save) first.
                    If _ia IsNot Nothing Then _ia.Close()
                    If _ns IsNot Nothing Then _ns.Close()
                    e.Cancel = _ia IsNot Nothing OrElse _ns IsNot Nothing
                End If
            End If
        End Sub

        '-- Button Handlers --'

        Private Sub btnAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Disposing at the end of the Using block removes the busy notice once the window has
            ' been created and shown.
            Using notice As New Controls.WaitNotice(Me)
                ' ACMain supports multiple instances so just create a new one.
                Dim ac As New ACMain()
                AddHandler ac.FormClosed, AddressOf ac_FormClosed
                ac.Show()
            End Using
        End Sub

        Private Sub btnIA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Using notice As New Controls.WaitNotice(Me)
                ' IAMain is a singleton (only 1 instance can be open at a time).
                If _ia Is Nothing Then
                    _ia = New IAMain()
                    AddHandler _ia.FormClosed, AddressOf _ia_FormClosed
                    ' Settings cannot be changed while an individual assessment is open.
                    ' _ia_FormClosed enables the item again.
                    miSettings.Enabled = False
                End If
                _ia.Show()
                _ia.BringToFront()
                _ia.Focus()
            End Using
        End Sub

        Private Sub btnNS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Using notice As New Controls.WaitNotice(Me)
                ' NSMain is a singleton (only 1 instance can be open at a time).
                If _ns Is Nothing Then
                    _ns = New NSMain()
                    AddHandler _ns.FormClosed, AddressOf _ns_FormClosed
                End If
                _ns.Show()
                _ns.BringToFront()
                _ns.Focus()
            End Using
        End Sub

        ''' <summary>
        ''' Every calculator window shares this handler, so the sender is the only way to find and
        ''' detach the one that closed.
        ''' </summary>
        Private Sub ac_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            If TypeOf (sender) Is ACMain Then
                RemoveHandler DirectCast(sender, ACMain).FormClosed, AddressOf ac_FormClosed
            End If
            BringToFront()
            Focus()
        End Sub

        Private Sub _ia_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            ' Clearing _ia makes the next click create a fresh window and stops the exit prompt
            ' from counting a closed one.
            RemoveHandler _ia.FormClosed, AddressOf _ia_FormClosed
            _ia = Nothing
            miSettings.Enabled = True
            BringToFront()
            Focus()
        End Sub

        Private Sub _ns_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            RemoveHandler _ns.FormClosed, AddressOf _ns_FormClosed
            _ns = Nothing
            BringToFront()
            Focus()
        End Sub

#Region " Help "

        ''' <summary>
        ''' Any form can call this. One help window is reused and pointed at Help\&lt;topic&gt;.htm
        ''' under the startup folder, for example "Start" gives Help\Start.htm. It is shown before
        ''' navigating.
        ''' </summary>
        Public Shared Sub ShowHelp(ByVal topicName As String)
            If _help Is Nothing Then
                _help = New Help()
                AddHandler _help.FormClosed, AddressOf _help_FormClosed
            End If
            Using w As New Controls.WaitNotice(_help)
                _help.Show()
                _help.Navigate(Path.Combine(Application.StartupPath, String.Format("Help\{0}.htm", topicName)))
                _help.Focus()
            End Using
        End Sub

        Private Shared Sub _help_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            RemoveHandler _help.FormClosed, AddressOf _help_FormClosed
            _help = Nothing
        End Sub

#End Region

        '-- Menu Handlers --'

        Private Sub miSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Using d As New SettingsDialog()
                d.ShowDialog()
            End Using
        End Sub

        Private Sub miHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ShowHelp("Start")
        End Sub

        Private Sub miAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Using d As New AboutDialog()
                d.ShowDialog()
            End Using
        End Sub

        Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Closing the main form ends the program and raises FormClosing, so the exit confirmation
            ' applies here too. (Mono's Application.Exit asks the closed windows again and loses its quit.)
            Close()
        End Sub

#End Region

    End Class
End Namespace
