' Makes a plain ComboBox work as a search box. Opening the drop-down or pressing Enter passes the
' trimmed text to the count delegate, and the fetch delegate runs only when that count is within
' MaxResults. Otherwise the list becomes a single message item. A non-empty result is bound as
' DataSource, and the DataSourceChanged handler then applies DisplayMember and ValueMember. The
' last searched or selected text is remembered so repeated searches are skipped, and both
' delegates must be set before the first drop-down or Enter.
Imports System.Windows.Forms

Imports VelleRa.BLL

Namespace Controls
    Public Class ComboSearch(Of T As BaseBusinessObject)

#Region " Delegates "

        Public Delegate Function CountSearchResults(ByVal searchText As String) As Integer
        Public Delegate Function GetSearchResults(ByVal searchText As String) As BaseDataList(Of T)

#End Region

#Region " Members "

        Private _cmb As ComboBox
        Private _countSearchResultsDlg As CountSearchResults
        Private _getSearchResultsDlg As GetSearchResults
        Private _displayMember As String
        Private _valueMember As String
        ''' <summary>
        ''' The limit is inclusive: with 50, a count of 50 still searches and 51 shows the too-many
        ''' message.
        ''' </summary>
        Private _maxResults As Integer = 50
        Private _tooManyResultsMsg As String = "(Too many results, refine search)"
        Private _noResultsMsg As String = "(No results)"

        ''' <summary>
        ''' Set by DoSearch and by selecting an item, so reopening the drop-down on an unchanged or
        ''' just-selected text does not search again.
        ''' </summary>
        Private _prevSearchText As String = String.Empty

#End Region

#Region " Constructors "

        Public Sub New(ByVal cmb As ComboBox)
            _cmb = cmb
            ' DropDown style keeps the text editable, and that typed Text is what DoSearch reads
            ' as the search text.
            _cmb.DropDownStyle = ComboBoxStyle.DropDown
            AddHandler _cmb.DataSourceChanged, AddressOf _cmb_DataSourceChanged
            AddHandler _cmb.DropDown, AddressOf _cmb_DropDown
            AddHandler _cmb.KeyDown, AddressOf _cmb_KeyDown
            AddHandler _cmb.SelectedIndexChanged, AddressOf _cmb_SelectedIndexChanged
        End Sub

#End Region

#Region " Properties "

        Public Property CountSearchResultsDlg() As CountSearchResults
            Get
                Return _countSearchResultsDlg
            End Get
            Set(ByVal value As CountSearchResults)
                _countSearchResultsDlg = value
            End Set
        End Property

        Public Property GetSearchResultsDlg() As GetSearchResults
            Get
                Return _getSearchResultsDlg
            End Get
            Set(ByVal value As GetSearchResults)
                _getSearchResultsDlg = value
            End Set
        End Property

        Public Property DisplayMember() As String
            Get
                Return _displayMember
            End Get
            Set(ByVal value As String)
                _displayMember = value
            End Set
        End Property

        Public Property ValueMember() As String
            Get
                Return _valueMember
            End Get
            Set(ByVal value As String)
                _valueMember = value
            End Set
        End Property

        Public Property MaxResults() As Integer
            Get
                Return _maxResults
            End Get
            Set(ByVal value As Integer)
                _maxResults = value
            End Set
        End Property

        Public Property TooManyResultsMsg() As String
            Get
                Return _tooManyResultsMsg
            End Get
            Set(ByVal value As String)
                _tooManyResultsMsg = value
            End Set
        End Property

        Public Property NoResultsMsg() As String
            Get
                Return _noResultsMsg
            End Get
            Set(ByVal value As String)
                _noResultsMsg = value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Clears binding, items, text and the remembered search, so the next drop-down or Enter
        ''' always searches, even for the previous text.
        ''' </summary>
        Public Sub Reset()
            ' The binding is dropped before Items.Clear because WinForms does not allow editing
            ' Items while a DataSource is set.
            _cmb.DataSource = Nothing
            _cmb.DisplayMember = Nothing
            _cmb.ValueMember = Nothing
            _cmb.Items.Clear()
            _cmb.Text = String.Empty
            _prevSearchText = String.Empty
        End Sub

#Region " Event Handlers "

        Private Sub _cmb_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Members are applied only when a list of T is bound. Clearing them otherwise lets the
            ' plain message strings display as themselves.
            If TypeOf (_cmb.DataSource) Is BaseDataList(Of T) Then
                Try
                    _cmb.DisplayMember = _displayMember
                Catch ex As ArgumentOutOfRangeException
                    ' Mono selects the bound row before it fills the items; the items follow.
                End Try
                _cmb.ValueMember = _valueMember
            Else
                _cmb.ValueMember = Nothing
                _cmb.DisplayMember = Nothing
            End If
        End Sub

        Private Sub _cmb_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
            DoSearch()
        End Sub

        Private Sub _cmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                DoSearch()
            End If
        End Sub

        Private Sub _cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            _prevSearchText = _cmb.Text
        End Sub

#End Region

        Private Sub DoSearch()
            ' Trimming makes "  abc " and "abc" the same search.
            Dim searchText As String = _cmb.Text.Trim()

            ' Don't do anything if the search text has not changed, unless it is empty.
            If searchText.Length <> 0 AndAlso searchText.CompareTo(_prevSearchText) = 0 Then
                Return
            End If

            ' Stored before the delegates run, so repeating the same text is skipped even when the
            ' last count exceeded the limit.
            _prevSearchText = searchText

            ' Count search results first. Don't perform actual search if too many results.
            If _countSearchResultsDlg(searchText) > _maxResults Then
                ' Unbinding comes first so that Items can be cleared and the message added.
                _cmb.DataSource = Nothing
                _cmb.Items.Clear()
                _cmb.Items.Add(_tooManyResultsMsg)
            Else
                ' Perform actual search.
                _cmb.DataSource = Nothing
                Dim results As BaseDataList(Of T) = _getSearchResultsDlg(searchText)
                If results.Count > 0 Then
                    ' Setting DataSource raises DataSourceChanged, which applies the display and
                    ' value members.
                    _cmb.DataSource = results
                Else
                    _cmb.Items.Clear()
                    _cmb.Items.Add(_noResultsMsg)
                End If
            End If
        End Sub

#End Region

    End Class
End Namespace
