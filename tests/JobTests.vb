Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' One test a job of the screen and its pop-up, through the shell stand-in and the module start.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Identifies one stored item when the server's list and the cache are read back. The save and
    ''' close tests expect it to be the item in row 0 at clinic 0101, whose inventory number they
    ''' change from "1001".
    ''' </summary>
    Private Shared ReadOnly SN1001 As New Guid("5e000000-0000-0000-0000-000000000001")

    ''' <summary>
    ''' Checks the opening state: with no clinic chosen the screen already shows the clinic message
    ''' and no rows. Choosing 0101 lists its two items. A second session whose agency data lacks its
    ''' last clinic lists the same two items.
    ''' </summary>
    <Fact>
    Public Sub OpenAsksForAClinicThenShowsItsInventoryInCirculation()
        ' Run executes the body on the shared STA thread and rethrows either a failed assertion or
        ' the first exception the message loop caught, so every Session must be created and
        ' disposed inside it.
        Session.Run(Sub()
                        Using s As New Session()
                            ' Statuses fills from StatusUpdate events once the session joins the
                            ' root work item in its constructor, so these two texts come from the
                            ' module's start, before any step of the test.
                            Assert.Equal(New String() {"Getting Serialized Inventory...", "Ready"}, s.Statuses.ToArray())
                            ' No action precedes this check, so the clinic message comes from
                            ' loading alone.
                            Assert.Equal(New String() {"Clinic is required when a Local Agency is selected."}, s.Messages())
                            Assert.Empty(s.Serials())
                            ' Choose takes the first entry whose text starts with "0101" and then
                            ' raises SelectionChangeCommitted, as a real pick does; setting
                            ' SelectedIndex alone would not raise that event.
                            s.Choose("cboClinics", "0101")
                            Assert.Equal(New String() {"SN-1001", "SN-1002"}, s.Serials())
                            Dim grid As DataGridView = s.Grid()
                            ' FormattedValue is compared, so the status, category, type and origin
                            ' cells show display texts such as "Breast Pumps", while the agency
                            ' and clinic cells show their codes.
                            Assert.Equal(New Object() {"New", "Breast Pumps", "Hospital Grade", "01", "0101", "Purchased"},
                                         {"colStatus", "colCategory", "colType", "colLAID", "colClinicID", "colOriginCd"}.Select(Function(c) grid.Rows(0).Cells(c).FormattedValue).ToArray())
                            ' Value is read here rather than FormattedValue: the status cell
                            ' itself holds the text "Issued".
                            Assert.Equal("Issued", grid.Rows(1).Cells("colStatus").Value)
                            ' No agency was picked in this session, yet the agency combo shows
                            ' agency 01 with its name.
                            Assert.Equal("01 - County Health", s.Find(Of ComboBox)("cboLocalAgency").Text)
                            ' Save is already enabled after loading and choosing a clinic, with no
                            ' edit made.
                            Assert.True(s.Find(Of Button)("btnSave").Enabled)
                        End Using
                        ' The edit runs on this session's own copied folder before the shell
                        ' opens. It removes the last Clinic element of LocalAgencies.xml, and the
                        ' next session gets a fresh copy again.
                        Using s As New Session(Sub(folder) Session.Edit(folder, "LocalAgencies.xml", Sub(agencies) agencies.Descendants("Clinic").Last().Remove()))
                            s.Choose("cboClinics", "0101")
                            Assert.Equal(New String() {"SN-1001", "SN-1002"}, s.Serials())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Each filter narrows the list further. Clinic 0102 shows one item under the default status
    ''' choice, "All" adds SN-1004, and Scales keeps only SN-1004. Adult Scale then empties the
    ''' list, and Infant Scale brings SN-1004 back.
    ''' </summary>
    <Fact>
    Public Sub FiltersByClinicStatusCategoryAndType()
        Session.Run(Sub()
                        Using s As New Session()
                            ' Only SN-1003 shows here, while "All" later adds SN-1004 at the same
                            ' clinic, so the default status choice is what hides SN-1004.
                            s.Choose("cboClinics", "0102")
                            Assert.Equal(New String() {"SN-1003"}, s.Serials())
                            ' PerformClick checks the radio button through its own click path, as
                            ' a mouse click would.
                            s.Find(Of RadioButton)("rdoAll").PerformClick()
                            Assert.Equal(New String() {"SN-1003", "SN-1004"}, s.Serials())
                            s.Choose("cboFilterByCategory", "Scales")
                            Assert.Equal(New String() {"SN-1004"}, s.Serials())
                            s.Choose("cboFilterByType", "Adult Scale")
                            Assert.Empty(s.Serials())
                            ' SN-1004 returns after the empty result, so a type change filters
                            ' again from all of the clinic's items, not from the rows on screen.
                            s.Choose("cboFilterByType", "Infant Scale")
                            Assert.Equal(New String() {"SN-1004"}, s.Serials())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' The search ignores the chosen clinic. SN-2002 belongs to clinic 0201 of agency 02, yet it is
    ''' found from a fresh session.
    ''' </summary>
    <Fact>
    Public Sub SearchFindsTheExactSerialNumberInAnyClinic()
        Session.Run(Sub()
                        Using s As New Session()
                            ' Text is set directly with no key events, so the search reads the
                            ' box's Text when the button is clicked.
                            s.Find(Of TextBox)("txtSerialNo").Text = "SN-2002"
                            s.Click("btnSearch")
                            Assert.Equal(New String() {"SN-2002"}, s.Serials())
                            ' The clinic message shown at opening is gone once the search has run.
                            Assert.Empty(s.Messages())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' A new row takes its agency, clinic, category and type from the current choices. Once it has
    ''' a serial number, it stays listed after the type filter is cleared.
    ''' </summary>
    <Fact>
    Public Sub AddRowTakesTheSelectionAndJoinsTheList()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            s.Choose("cboFilterByCategory", "Breast")
                            s.Choose("cboFilterByType", "Manual")
                            ' Add Row acts on the button's own click path; DoEvents in Click lets
                            ' the grid settle before the row count is read.
                            s.Click("btnAddRow")
                            Dim grid As DataGridView = s.Grid()
                            ' Only the new row shows, because the "Manual" type filter hides the
                            ' clinic's other items.
                            Assert.Equal(1, grid.RowCount)
                            Assert.Equal(New Object() {"01", "0101", "Breast Pumps", "Manual"},
                                         {"colLAID", "colClinicID", "colCategory", "colType"}.Select(Function(c) grid.Rows(0).Cells(c).FormattedValue).ToArray())
                            ' Type opens the cell's editor, sets the text, marks the cell dirty
                            ' and ends the edit, so the grid's commit and validation run as after
                            ' real typing.
                            Session.Type(grid, 0, "colProductSerialNr", "SN-9001")
                            ' An empty prefix matches the first entry of the type list, since
                            ' every text starts with "".
                            s.Choose("cboFilterByType", "")
                            Assert.Equal(New String() {"SN-1001", "SN-1002", "SN-9001"}, s.Serials())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Copy adds the current row as a new item. It keeps serial number, inventory number, category,
    ''' type, agency, clinic, origin and rental company, and leaves the status empty.
    ''' </summary>
    <Fact>
    Public Sub CopyAddsTheCurrentRowAsANewItem()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0103")
                            Dim grid As DataGridView = s.Grid()
                            ' Copy works on the row of CurrentCell, so setting it picks row 0
                            ' without a click.
                            grid.CurrentCell = grid.Rows(0).Cells("colInv")
                            s.Click("btnCopy")
                            ' The copy keeps the serial number, so the grid lists SN-1005 twice.
                            Assert.Equal(New String() {"SN-1005", "SN-1005"}, s.Serials())
                            Assert.Equal(New Object() {"1005", "", "Scales", "Adult Scale", "01", "0103", "Rented", "MedRent Inc."},
                                         {"colInv", "colStatus", "colCategory", "colType", "colLAID", "colClinicID", "colOriginCd", "colRentalCompany"}.Select(Function(c) grid.Rows(1).Cells(c).FormattedValue).ToArray())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Retire asks with a "Retire Confirmation" box. On Yes, the New item is retired and the Issued
    ''' one keeps its status.
    ''' </summary>
    <Fact>
    Public Sub RetireRetiresTheShownItemsThatAreNotIssued()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            Dim grid As DataGridView = s.Grid()
                            grid.CurrentCell = grid.Rows(0).Cells("colInv")
                            Dim captions As New List(Of String)
                            ' Answering starts its watcher before the click, because the
                            ' confirmation box blocks PerformClick until closed. The handler then
                            ' runs from a timer tick inside the box's own message loop.
                            Session.Answering(Sub() s.Click("btnRetire"), Session.Press("Yes", captions))
                            Assert.Equal(New String() {"Retire Confirmation"}, captions.ToArray())
                            ' Both rows are still shown after retiring, so Retire changes status
                            ' without removing rows.
                            Assert.Equal(New Object() {"Retired", "Issued"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("colStatus").Value).ToArray())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' A changed serial number matching another item at the same clinic shows the duplicate
    ''' message. The message locks the search until the duplicate is undone.
    ''' </summary>
    <Fact>
    Public Sub ADuplicateSerialNumberIsReportedAndLocksTheFilters()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            ' "sn-1002 " still matches SN-1002, so the check ignores letter case
                            ' and trailing blanks.
                            Session.Type(s.Grid(), 0, "colProductSerialNr", "sn-1002 ")
                            Assert.Equal(New String() {"Serial Number already exists. Duplicate records are not allowed."}, s.Messages())
                            Assert.True(s.Find(Of TextBox)("txtSerialNo").ReadOnly)
                            Assert.False(s.Find(Of Button)("btnSearch").Enabled)
                            s.Click("btnAddRow")
                            Assert.Equal(2, s.Grid().RowCount)
                            ' Putting back the row's own serial number ends the duplicate. The
                            ' message clears and the search is enabled again.
                            Session.Type(s.Grid(), 0, "colProductSerialNr", "SN-1001")
                            Assert.Empty(s.Messages())
                            Assert.True(s.Find(Of Button)("btnSearch").Enabled)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' The pop-up for SN-1003 shows its serial number, category, type, last user and date in
    ''' labels. Its history grid lists the transactions newest first: Returned, Issued, New.
    ''' </summary>
    <Fact>
    Public Sub HistoryPopUpShowsTheItemAndItsHistory()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0102")
                            Dim shown As New List(Of Object)
                            ' Values are only collected inside the handler and asserted after it
                            ' returns. A failing assertion inside would skip the Close click,
                            ' leaving the pop-up's modal loop and OpenHistory waiting.
                            s.OpenHistory(0, Sub(window)
                                                 shown.AddRange({"lblSerialNumberText", "lblCategoryText", "lblTypeText", "lblModifiedUser", "lblModifiedDate"}.Select(Function(n) Session.Part(Of Label)(window, n).Text))
                                                 Dim history As DataGridView = Session.Part(Of DataGridView)(window, "grdItemHistory")
                                                 shown.AddRange(history.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("colTransactionType").FormattedValue))
                                                 ' The pop-up must be closed inside the handler;
                                                 ' until then ShowDialog does not return and
                                                 ' OpenHistory cannot finish.
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                             End Sub)
                            ' The date is compared as ToShortDateString, so the check follows
                            ' whatever culture the test machine uses.
                            Assert.Equal(New Object() {"SN-1003", "Breast Pumps", "Single User", "jsmith", New Date(2024, 1, 15).ToShortDateString(), "Returned", "Issued", "New"}, shown.ToArray())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' For SN-1003 the pop-up flags an added row without a transaction and disables Close. Picking
    ''' REPR clears the status text. Removing the stored newest entry after a Yes leaves three rows.
    ''' </summary>
    <Fact>
    Public Sub EditingHistoryValidatesAddedRowsAndRemovesStoredOnes()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0102")
                            Dim seen As New List(Of Object)
                            s.OpenHistory(0, Sub(window)
                                                 Dim history As DataGridView = Session.Part(Of DataGridView)(window, "grdItemHistory")
                                                 Dim status As Label = Session.Part(Of Label)(window, "lblBaseStatus")
                                                 ' DoEvents lets messages posted by the add run
                                                 ' before the status label and Close button are read.
                                                 Session.Part(Of Button)(window, "btnAddRow").PerformClick()
                                                 Application.DoEvents()
                                                 ' The expected text is the code "9001" followed
                                                 ' directly by the message, with no separator between
                                                 ' them.
                                                 seen.Add(status.Text)
                                                 seen.Add(Session.Part(Of Button)(window, "btnClose").Enabled)
                                                 ' The new row is at index 3, after the three stored
                                                 ' entries of SN-1003 listed in the previous test.
                                                 Session.Type(history, 3, "colTransactionType", "REPR")
                                                 seen.Add(status.Text)
                                                 ' The Remove button acts on the current row. The
                                                 ' comment column only serves to put the current cell
                                                 ' on row 0, the newest stored entry.
                                                 history.CurrentCell = history.Rows(0).Cells("CommentDataGridViewTextBoxColumn")
                                                 ' This nested Answering uses a new seen set. Its
                                                 ' LastOrDefault picks the newest modal form, which
                                                 ' is the confirmation box above the pop-up.
                                                 Session.Answering(Sub() Session.Part(Of Button)(window, "btnRemoveRow").PerformClick(), Session.Press("Yes"))
                                                 ' Four rows before the removal, three after: the
                                                 ' stored entry goes away even though a new row is
                                                 ' still present.
                                                 seen.Add(history.RowCount)
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                             End Sub)
                            Assert.Equal(New Object() {"9001Transaction is required.", False, "", 3}, seen.ToArray())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Closing the pop-up after adding a REPR entry changes the item's status on the screen to "In
    ''' Repair".
    ''' </summary>
    <Fact>
    Public Sub ClosingThePopUpBringsTheNewestEntryToTheScreen()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            s.OpenHistory(0, Sub(window)
                                                 Session.Part(Of Button)(window, "btnAddRow").PerformClick()
                                                 Application.DoEvents()
                                                 ' The added row of SN-1001 sits at index 1, after
                                                 ' its one stored entry.
                                                 Session.Type(Session.Part(Of DataGridView)(window, "grdItemHistory"), 1, "colTransactionType", "REPR")
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                             End Sub)
                            ' The status cell holds the text "In Repair" for the transaction code
                            ' REPR.
                            Assert.Equal("In Repair", s.Grid().Rows(0).Cells("colStatus").Value)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Save sends the change to the operations server and updates the cache. The grid keeps its
    ''' rows, and the unchanged status stays "New".
    ''' </summary>
    <Fact>
    Public Sub SaveSendsTheChangeToTheOperationsServer()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            Session.Type(s.Grid(), 0, "colInv", "12345")
                            ' Clearing the statuses first leaves only the texts raised by Save.
                            s.Statuses.Clear()
                            s.Click("btnSave")
                            Assert.Equal(New String() {"Saving Serialized Inventory ...", "Ready"}, s.Statuses.ToArray())
                            ' Stored reads SerializedInventory.xml back through the proxy service,
                            ' so this proves the change reached the file, not just the grid.
                            Assert.Equal("12345", s.Stored().cSerializedInventoryItemList.First(Function(i) i.ID = SN1001).InventoryNr)
                            ' The cache service is cast to its concrete type because Items is read
                            ' from that type.
                            Dim cache = CType(s.Shell.RootWorkItem.Services.Get(Of TALMEBEX.CacheConfigController.Interface.Services.ICacheConfigService)(), TALMEBEX.CacheConfigController.Services.CacheConfigService)
                            Assert.Equal("12345", cache.Items.First(Function(i) i.ID = SN1001).InventoryNr)
                            Assert.Equal(New String() {"SN-1001", "SN-1002"}, s.Serials())
                            Assert.Equal("New", s.Grid().Rows(0).Cells("colStatus").Value)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Close with a change asks "Save Confirmation". Cancel keeps the shell open; No closes it and
    ''' discards the change, so the stored inventory number stays "1001".
    ''' </summary>
    <Fact>
    Public Sub CloseAsksToSaveAndCancelKeepsTheScreen()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            Session.Type(s.Grid(), 0, "colInv", "12345")
                            Dim captions As New List(Of String)
                            Session.Answering(Sub() s.Click("btnClose"), Session.Press("Cancel", captions))
                            Assert.True(s.Shell.Visible)
                            ' The Save button is found before the shell closes, because Find looks
                            ' only among open forms and throws once it is gone.
                            Dim save As Button = s.Find(Of Button)("btnSave")
                            Session.Answering(Sub() s.Click("btnClose"), Session.Press("No", captions))
                            Assert.False(s.Shell.Visible)
                            ' The reference taken before closing shows the button ends up
                            ' disabled.
                            Assert.False(save.Enabled)
                            Assert.Equal(New String() {"Save Confirmation", "Save Confirmation"}, captions.ToArray())
                            Assert.Equal("1001", s.Stored().cSerializedInventoryItemList.First(Function(i) i.ID = SN1001).InventoryNr)
                        End Using
                    End Sub)
    End Sub

End Class
