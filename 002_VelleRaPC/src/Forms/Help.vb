' Shows a page in an embedded web browser. Navigate passes a URL or file path to the browser, and
' when loading completes, the page's document title is copied into the title label.
Imports System

Namespace Forms
Public Partial Class Help

#Region " Constructor "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub

#End Region

#Region " Events "

    Private Sub webBrowser_DocumentCompleted(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)

        Me.lblTitle.Text = Me.webBrowser.Document.Title

    End Sub

#End Region

#Region " Methods "

    Public Sub Navigate(ByVal urlOrPath As String)

        Me.webBrowser.Navigate(urlOrPath)

    End Sub

#End Region

End Class
End Namespace
