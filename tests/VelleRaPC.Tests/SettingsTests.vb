Imports System.IO
Imports System.Reflection
Imports VelleRa.BLL
Imports VelleRa.BLL.Tools
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Tests.ProgramFixture

''' <summary>
''' The Start window's jobs: Settings and its reference lists (loaded through the dialog's own buttons,
''' answering Mono's file dialog and the message boxes as a user would), Help, exit and the fatal error.
''' </summary>
<Collection("Program")>
Public Class SettingsTests

    ''' <summary>
    ''' Writes the text as UTF-8 without a byte order mark into the fixture's temp folder and
    ''' returns the full path. Reusing a name overwrites the file, which is how every malformed case
    ''' below shares "bad.txt".
    ''' </summary>
    Private Shared Function WriteFile(name As String, text As String) As String
        Dim f As String = Path.Combine(ProgramFixture.Folder, name)
        File.WriteAllText(f, text, New Text.UTF8Encoding(False))
        Return f
    End Function

    ''' <summary>Runs a handler of a form under Answer (paths go to its _ofdOpenFile); returns the unanswered windows.</summary>
    Private Shared Function Reply(target As Form, handler As String, ParamArray replies As String()) As List(Of Form)
        ' The handler is called with a Nothing sender and EventArgs.Empty. A rooted path among the
        ' replies is typed into the target's _ofdOpenFile dialog, and any other string clicks the
        ' button with that text. Answer fails the test if any reply is left unused.
        Return Answer(Sub() Invoke(target, handler, Nothing, EventArgs.Empty), target, "_ofdOpenFile", replies)
    End Function

    Private Shared Function Names(cmb As ComboBox) As List(Of String)
        ' GetItemText returns the text the combo box displays, so the tests compare visible names
        ' even when the items are objects bound through a display member.
        Return cmb.Items.Cast(Of Object)().Select(Function(i) cmb.GetItemText(i)).ToList()
    End Function

    <Fact>
    Public Sub ListsLoadedThroughSettingsAreOfferedByTheAddressDialogAndCleared()
        ' Each line holds a code and a name separated by a tab. The accented name checks that
        ' non-ASCII text comes through the load intact.
        Dim countries As String = WriteFile("countries.txt", "ZZA" & vbTab & "Zedland" & vbLf & "ZZB" & vbTab & "État Bêta" & vbLf)
        ' Each line has four tab-separated fields: a level-1 name and code, then a level-2 name
        ' and code. Each level-2 code extends its level-1 code, for example ZZA001 becomes
        ' ZZA001001, and both begin with the country code ZZA.
        Dim salb As String = WriteFile("salb.txt", "Nord" & vbTab & "ZZA001" & vbTab & "Nord-Est" & vbTab & "ZZA001001" & vbLf &
                                                   "Sud" & vbTab & "ZZA002" & vbTab & "Sud-Baie" & vbTab & "ZZA002001" & vbLf)
        Dim districts As String = WriteFile("districts.txt", "District Alpha" & vbLf & "District Bêta" & vbLf)
        Using d As New SettingsDialog()
            d.Show()
            Reply(d, "btnCountriesLoad_Click", countries)
            Reply(d, "btnSALBLoad_Click", salb)
            Reply(d, "btnDistrictsLoad_Click", districts)
            Dim cmbCountries As ComboBox = Field(Of ComboBox)(d, "_cmbCountries")
            Assert.Contains("État Bêta", Names(cmbCountries))
            ' Level 1 holds Nord and Sud, sorted here because their order is not asserted. Level 2
            ' holds only Nord-Est and not Sud-Baie, so it lists the boundaries under a single
            ' level-1 entry.
            cmbCountries.SelectedIndex = Names(cmbCountries).IndexOf("Zedland")
            Assert.Equal({"Nord", "Sud"}, Names(Field(Of ComboBox)(d, "_cmbSALBLevel1")).OrderBy(Function(n) n))
            Assert.Equal({"Nord-Est"}, Names(Field(Of ComboBox)(d, "_cmbSALBLevel2")))
            Assert.Contains("District Bêta", Names(Field(Of ComboBox)(d, "_cmbDistricts")))

            ' The lists mode with countries and districts (1 Or 8) gives the address dialog those two lists.
            Dim refData As Integer = Program.AppSettings.AddressRefData, lists As Integer = Program.AppSettings.AddressLists
            ' These are global settings, so they are changed before the address dialog is created
            ' and shown. The original values are restored once that dialog is disposed.
            Program.AppSettings.AddressRefData = Config.AddressReference.UseLists : Program.AppSettings.AddressLists = Config.AddressList.UseCountryList Or Config.AddressList.UseDistrictList
            Using a As New IAAddressDialog()
                a.Show()
                Assert.Contains("Zedland", Names(Field(Of ComboBox)(a, "cmbCountry")))
                Assert.Contains("District Alpha", Names(Field(Of ComboBox)(a, "cmbDistrict")))
                ' No state list is among the chosen lists, so the dialog offers a free-text state
                ' box instead of the state combo.
                Assert.False(Field(Of ComboBox)(a, "cmbState").Visible)
                Assert.True(Field(Of TextBox)(a, "txtState").Visible)
            End Using
            Program.AppSettings.AddressRefData = refData : Program.AppSettings.AddressLists = lists

            ' "No" answers the confirmation to clear, and the list stays as it was. "Yes" then
            ' clears each of the three lists.
            Reply(d, "btnDistrictsClear_Click", "No")
            Assert.Contains("District Alpha", Names(Field(Of ComboBox)(d, "_cmbDistricts")))
            Reply(d, "btnDistrictsClear_Click", "Yes")
            Reply(d, "btnSALBClear_Click", "Yes")
            Reply(d, "btnCountriesClear_Click", "Yes")
            Assert.Empty(Field(Of ComboBox)(d, "_cmbDistricts").Items)
            Assert.Empty(cmbCountries.Items)
            ' Clearing SALB disables the level-1 combo. GetBoundaries also comes back empty, which
            ' shows the stored data was cleared, not only the combo box.
            Assert.False(Field(Of ComboBox)(d, "_cmbSALBLevel1").Enabled)
            Assert.Empty(Reference.SALB.Level1.GetBoundaries(Integer.MinValue, False))
        End Using
    End Sub

    <Fact>
    Public Sub MalformedListFilesAreReportedLoggedAndLeaveTheListsAsTheyWere()
        ' A valid country list is loaded first. This gives a known state to compare against, and
        ' it lets the ZZC-coded SALB cases pass the country check and fail on their later rules.
        Dim countries As String = WriteFile("countries2.txt", "ZZC" & vbTab & "Cland" & vbLf)
        Using d As New SettingsDialog()
            d.Show()
            Reply(d, "btnCountriesLoad_Click", countries)
            ' Each case gives the handler, the file text, and a phrase expected in the newest log
            ' message. In the country case only the second line is bad (four letters), so the test
            ' also checks that the valid first line, Dland, is not applied. The SALB cases have
            ' three fields, an unloaded country code QQQ, and a level-2 code ZZC002001 that does
            ' not extend ZZC001.
            Dim cases As String()() = {
                New String() {"btnCountriesLoad_Click", "ZZD" & vbTab & "Dland" & vbLf & "ZZEE" & vbTab & "Too long" & vbLf, "ISO3 code"},
                New String() {"btnSALBLoad_Click", "Nord" & vbTab & "ZZC001" & vbTab & "Nord-Est" & vbLf, "4 fields"},
                New String() {"btnSALBLoad_Click", "Nord" & vbTab & "QQQ001" & vbTab & "Nord-Est" & vbTab & "QQQ001001" & vbLf, "ISO-3 code does not correspond"},
                New String() {"btnSALBLoad_Click", "Nord" & vbTab & "ZZC001" & vbTab & "Nord-Est" & vbTab & "ZZC002001" & vbLf, "codes do not match"},
                New String() {"btnDistrictsLoad_Click", "A" & vbTab & "B" & vbLf, "name of a state/province/district"}}
            For Each c As String() In cases
                ' "OK" dismisses the error message. Answer asserts that this message actually
                ' appeared.
                Reply(d, c(0), WriteFile("bad.txt", c(1)), "OK")
                Assert.Contains(c(2), XMLLog.GetEntries().Last().Message)
            Next
            Assert.Equal({"Cland"}, Names(Field(Of ComboBox)(d, "_cmbCountries")))
            Assert.DoesNotContain("Dland", Names(Field(Of ComboBox)(d, "_cmbCountries")))
            Assert.Empty(Reference.SALB.Level1.GetBoundaries(Integer.MinValue, False))
            ' Clearing here keeps the country list out of the database that the other tests in the
            ' collection share.
            Reply(d, "btnCountriesClear_Click", "Yes")
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreSavedWithTheRestartNoticeOnlyForLanguageAndCachingAndReadBack()
        Dim s As VelleRa.PC.Properties.Settings = Program.AppSettings
        ' The settings object is shared by the whole collection. These values are restored and
        ' saved in the Finally block.
        Dim saved As Object() = {s.Language, s.UseEnterForNextControl, s.DisableDefaultUpDownBehaviour, s.EnableRefDataCaching, s.AddressRefData, s.AddressLists}
        Try
            ' A language the dialog does not offer makes it select English.
            s.Language = "xx" ' not offered: English is selected
            Using d As New SettingsDialog()
                Assert.Equal("en", Field(Of ComboBox)(d, "_cmbLanguage").SelectedValue)
            End Using
            s.Language = "en"
            s.IAAdditionalDataTemplate = s.IAAdditionalDataTemplate ' Mono saves a string left at its default as empty
            Using d As New SettingsDialog()
                d.Show()
                Field(Of ComboBox)(d, "_cmbLanguage").SelectedValue = "fr"
                Field(Of CheckBox)(d, "_cbUseEnter").Checked = False
                Field(Of CheckBox)(d, "_cbDisableUpDownDefault").Checked = False
                Field(Of RadioButton)(d, "_rbRefUseLists").Checked = True
                Field(Of CheckBox)(d, "_cbRefCountryList").Checked = True
                Field(Of CheckBox)(d, "_cbRefStateList").Checked = False
                Field(Of CheckBox)(d, "_cbRefProvinceList").Checked = True
                Field(Of CheckBox)(d, "_cbRefDistrictList").Checked = False
                ' "OK" dismisses the restart notice that the language change brings up.
                Reply(d, "btnSave_Click", "OK")
            End Using
            s.Reload()
            ' Reload reads the persisted values back, so this proves they were saved. 2 is the
            ' value chosen by _rbRefUseLists. Since countries and districts give 1 Or 8, the 5
            ' here is country 1 plus province 4.
            Assert.Equal({"fr", "False", "False", "2", "5"}, {s.Language, s.UseEnterForNextControl.ToString(), s.DisableDefaultUpDownBehaviour.ToString(), s.AddressRefData.ToString(), s.AddressLists.ToString()})

            ' The number boxes take the saved up/down setting when entered.
            Using f As New Form(), n As New NumericUpDownX()
                f.Controls.Add(n)
                f.Show()
                n.Focus()
                ' While the setting is still False, the number box intercepts arrow keys when it
                ' is entered.
                Assert.True(n.InterceptArrowKeys)
                Using d As New SettingsDialog()
                    d.Show()
                    Assert.Equal("fr", Field(Of ComboBox)(d, "_cmbLanguage").SelectedValue)
                    Field(Of CheckBox)(d, "_cbDisableUpDownDefault").Checked = True
                    Field(Of RadioButton)(d, "_rbRefUseSALB").Checked = True
                    ' The language stays "fr" this time, so no restart notice opens and no window
                    ' is left unanswered.
                    Assert.Empty(Reply(d, "btnSave_Click"))
                End Using
                ' Focus moves to another control and back so that the number box is entered again
                ' and takes the newly saved setting.
                f.Controls.Add(New TextBox())
                f.Controls(1).Focus()
                n.Focus()
                Assert.False(n.InterceptArrowKeys)
            End Using
            s.Reload()
            ' 1 is the value chosen by _rbRefUseSALB.
            Assert.Equal({"True", "1"}, {s.DisableDefaultUpDownBehaviour.ToString(), s.AddressRefData.ToString()})
        Finally
            ' Save persists the restored values, so later tests and Reload calls see the original
            ' settings.
            s.Language = CStr(saved(0)) : s.UseEnterForNextControl = CBool(saved(1)) : s.DisableDefaultUpDownBehaviour = CBool(saved(2))
            s.EnableRefDataCaching = CBool(saved(3)) : s.AddressRefData = CInt(saved(4)) : s.AddressLists = CInt(saved(5))
            s.Save()
        End Try
    End Sub

    <Fact>
    Public Sub HelpOpensForEachTopicOnAPageBesideTheProgram()
        For Each topic As String In {"Start", "AC", "IA", "NS"}
            ' The four topics are opened one after another. The Single check below shows they all
            ' share one Help window.
            Start.ShowHelp(topic)
            ' The program navigates to Help\<topic>.htm under its own folder (the test host runs elsewhere).
            Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Start).Assembly.CodeBase).LocalPath), "Help", topic & ".htm")), topic)
        Next
        Dim h As Help = Application.OpenForms.OfType(Of Help)().Single()
        Assert.True(h.Visible)
        h.Close()
        ' Closing the window resets the static _help field, so the next ShowHelp creates a new
        ' window.
        Assert.Null(GetType(Start).GetField("_help", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub ExitWarnsWhileIAIsOpenAndClosesItOnYes()
        Using st As New Start()
            st.Show()
            Invoke(st, "btnIA_Click", Nothing, EventArgs.Empty)
            Dim ia As IAMain = Field(Of IAMain)(st, "_ia")
            ' While the assessment window is open, Settings is disabled.
            Assert.False(Field(Of ToolStripMenuItem)(st, "miSettings").Enabled)
            ' This placeholder is replaced by the arguments of the real FormClosing event, so its
            ' Cancel flag can be checked after each exit attempt.
            Dim closing As New FormClosingEventArgs(CloseReason.UserClosing, False)
            AddHandler st.FormClosing, Sub(s, e) closing = e
            ' "No" to the exit warning cancels the close.
            Reply(st, "miExit_Click", "No")
            Assert.True(closing.Cancel)
            Assert.True(st.Visible AndAlso ia.Visible)
            ' A child being entered makes the assessment ask to save first; Cancel there keeps everything open.
            Invoke(ia, "tsbChildrenNew_Click", Nothing, EventArgs.Empty)
            ' "Yes" passes the exit warning, then "Cancel" answers the save question about the
            ' child being entered.
            Reply(st, "miExit_Click", "Yes", "Cancel")
            Assert.True(closing.Cancel)
            Assert.True(st.Visible AndAlso ia.Visible)
            ' "No" to the save question discards the entry, so both windows close and are
            ' disposed.
            Reply(st, "miExit_Click", "Yes", "No")
            Assert.False(closing.Cancel)
            Assert.True(ia.IsDisposed)
            Assert.True(st.IsDisposed)
        End Using
        ' Without assessment or survey windows there is nothing to confirm.
        Using st As New Start()
            st.Show()
            ' Answer would close and return any window that opened, so an empty list shows that no
            ' confirmation appeared.
            Assert.Empty(Reply(st, "miExit_Click"))
            Assert.True(st.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub FatalErrorIsLoggedAndShown()
        ' The private handler is fetched by reflection and called directly with a Nothing sender.
        Dim handler As MethodInfo = GetType(Program).GetMethod("OnUnhandledException", BindingFlags.Static Or BindingFlags.NonPublic)
        ' One case passes an exception object and the other a non-exception object.
        For Each o As Object In {New InvalidOperationException("boom in a handler"), "native thing"}
            ' A Nothing owner lets any visible modal window match, and no file dialog is needed.
            ' "OK" dismisses the error box that each case shows.
            Answer(Sub() handler.Invoke(Nothing, {Nothing, New UnhandledExceptionEventArgs(o, True)}), Nothing, Nothing, {"OK"})
        Next
        Dim entries As List(Of XMLLog.Entry) = XMLLog.GetEntries()
        ' The second-to-last entry comes from the exception and the last from the string, which is
        ' prefixed "Native error: ".
        Assert.StartsWith("boom in a handler", entries(entries.Count - 2).Message)
        Assert.Equal(XMLLog.LogLevel.Error, entries(entries.Count - 2).ErrorLevel)
        Assert.Equal("Native error: native thing", entries.Last().Message)
    End Sub

End Class
