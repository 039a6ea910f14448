Imports System.Xml.Linq
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Xunit

''' <summary>
''' The rules, branches and error paths the jobs rest on, through the shell stand-in and the module start.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Identifies the stored item whose history is read back; the test expects it to be the item in
    ''' row 0 at clinic 0103.
    ''' </summary>
    Private Shared ReadOnly SN1005 As New Guid("5e000000-0000-0000-0000-000000000005")

    ''' <summary>
    ''' Sets the signed-in user's levels on the screen (and, when given, on the pop-up) and its assigned agencies.
    ''' </summary>
    Private Shared Function User(ByVal viewLevel As String, ByVal updateLevel As String, Optional ByVal popUp As Boolean = True, Optional ByVal agencies As Integer = 2) As Action(Of String)
        ' The returned action runs on the copied folder before the shell opens. It writes both
        ' levels onto the first Screen element, removes the second Screen element when popUp is
        ' False, and keeps only the first agencies Agency elements. With agencies:=1, Skip(1)
        ' removes every Agency element but the first.
        Return Sub(folder) Session.Edit(folder, "User.xml", Sub(root)
                                                                  Dim screens As XElement() = root.Elements("Screen").ToArray()
                                                                  screens(0).SetAttributeValue("ViewLevel", viewLevel)
                                                                  screens(0).SetAttributeValue("UpdateLevel", updateLevel)
                                                                  If Not popUp Then screens(1).Remove()
                                                                  root.Elements("Agency").Skip(agencies).Remove()
                                                              End Sub)
    End Function

    ''' <summary>
    ''' At agency level, an empty search gives a prompt. "SN-%" returns six items, and SN-2002,
    ''' which a default user finds, returns none with a no-match message.
    ''' </summary>
    <Fact>
    Public Sub SearchNeedsTextFindsPrefixesAndKeepsOnlyAccessibleItems()
        Session.Run(Sub()
                        Using s As New Session(User("LA", "LA"))
                            Dim search As TextBox = s.Find(Of TextBox)("txtSerialNo")
                            search.Text = ""
                            s.Click("btnSearch")
                            Assert.Equal(New String() {"Please enter a serial number to search for."}, s.Messages())
                            ' The trailing % makes the search match by prefix instead of by exact
                            ' serial number.
                            search.Text = "SN-%"
                            s.Click("btnSearch")
                            Assert.Equal(6, s.Serials().Length)
                            Assert.Empty(s.Messages())
                            search.Text = "SN-2002"
                            ' SN-2002 belongs to agency 02 and this user keeps access only to
                            ' agency 01 items, so the item is filtered out.
                            s.Click("btnSearch")
                            Assert.Empty(s.Serials())
                            Assert.Equal(New String() {"No records match the search criteria."}, s.Messages())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Duplicate detection compares agency and clinic as well as serial number: SN-1001 at clinic
    ''' 0102 passes. A blank serial number is refused, and the error locks the clinic choice.
    ''' </summary>
    <Fact>
    Public Sub TheDuplicateKeyHoldsAgencyAndClinicAndARowNeedsASerialNumber()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0102")
                            s.Choose("cboFilterByCategory", "Breast")
                            s.Choose("cboFilterByType", "Hospital")
                            s.Click("btnAddRow")
                            Session.Type(s.Grid(), 0, "colProductSerialNr", "SN-1001")
                            Assert.Empty(s.Messages())
                            ' A single blank counts as a missing serial number, like an empty
                            ' cell.
                            Session.Type(s.Grid(), 0, "colProductSerialNr", " ")
                            Assert.Equal(New String() {"Serial Number is required."}, s.Messages())
                            ' The clinic combo is read as WICComboBox, since ReadOnly is read from
                            ' that type rather than from ComboBox.
                            Assert.True(s.Find(Of TALMEBEX.Infrastructure.Control.WICComboBox)("cboClinics").ReadOnly)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Save with a duplicate still in the grid shows an "Information" box, and nothing reaches the
    ''' stored file.
    ''' </summary>
    <Fact>
    Public Sub SaveRefusesWhileValidationTextIsLeft()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            Session.Type(s.Grid(), 0, "colProductSerialNr", "SN-1002")
                            Dim captions As New List(Of String)
                            Session.Answering(Sub() s.Click("btnSave"), Session.Press("OK", captions))
                            Assert.Equal(New String() {"Information"}, captions.ToArray())
                            ' The item is looked up by inventory number because its stored serial
                            ' number is the value expected to be unchanged.
                            Assert.Equal("SN-1001", s.Stored().cSerializedInventoryItemList.First(Function(i) i.InventoryNr = "1001").ProductSerialNr)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' At clinic 0201, SN-2002 shows "Issued" when loaded and still after its pop-up closes with no
    ''' change.
    ''' </summary>
    <Fact>
    Public Sub TheNewestEntryIsTheLatestRecordedThenInsertedOnOpenAndAfterThePopUp()
        Session.Run(Sub()
                        Using s As New Session()
                            ' The agency is chosen first so that clinic 0201 appears in the clinic
                            ' list.
                            s.Choose("cboLocalAgency", "02")
                            s.Choose("cboClinics", "0201")
                            Assert.Equal(New String() {"SN-2001", "SN-2002"}, s.Serials())
                            Assert.Equal("Issued", s.Grid().Rows(1).Cells("colStatus").Value)
                            s.OpenHistory(1, Sub(window) Session.Part(Of Button)(window, "btnClose").PerformClick())
                            Assert.Equal("Issued", s.Grid().Rows(1).Cells("colStatus").Value)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub ThePopUpBlocksAddingAfterAnIssueAndASecondNewEntryWithoutMember()
        Session.Run(Sub()
                        ' The edit removes the FFMemberID element with value "70003" from the
                        ' copied inventory before the shell opens.
                        Dim noMember As Action(Of String) = Sub(folder) Session.Edit(folder, "SerializedInventory.xml", Sub(inventory) inventory.Descendants("FFMemberID").First(Function(m) m.Value = "70003").Remove())
                        Using s As New Session(noMember)
                            s.Choose("cboClinics", "0101")
                            Dim addEnabled As Boolean = True
                            s.OpenHistory(1, Sub(window)
                                                 ' For the Issued item in row 1 of clinic 0101, Add
                                                 ' Row is disabled in the pop-up.
                                                 addEnabled = Session.Part(Of Button)(window, "btnAddRow").Enabled
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                             End Sub)
                            Assert.False(addEnabled)
                            s.Choose("cboLocalAgency", "02")
                            s.Choose("cboClinics", "0201")
                            Dim status As String = Nothing
                            Dim closeEnabled As Boolean = True
                            s.OpenHistory(0, Sub(window)
                                                 ' The first Close click is refused, so the window
                                                 ' stays open and its labels can still be read.
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                                 status = Session.Part(Of Label)(window, "lblBaseStatus").Text
                                                 closeEnabled = Session.Part(Of Button)(window, "btnClose").Enabled
                                                 ' Close through the form is refused too: the window
                                                 ' is still visible after DoEvents.
                                                 window.Close()
                                                 Application.DoEvents()
                                                 Assert.True(window.Visible)
                                                 ' Setting CanClose on the "ModalWindows" workspace
                                                 ' lets the last Close succeed. Without it the
                                                 ' handler would return with the pop-up open and
                                                 ' OpenHistory would never return.
                                                 CType(s.Shell.RootWorkItem.Workspaces("ModalWindows"), TALMEBEX.Infrastructure.Library.UI.WindowWorkspace).CanClose = True
                                                 window.Close()
                                             End Sub)
                            ' The label holds the code "40003" directly followed by its message.
                            Assert.Equal("40003Only one new transaction without a member is allowed.", status)
                            Assert.False(closeEnabled)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Removing the stored newest entry in the pop-up shows "New" on the screen. After Save, only
    ''' the NEW entry is stored, with its recorded time unchanged.
    ''' </summary>
    <Fact>
    Public Sub ARemovedStoredEntryIsDroppedBySaveAndLeavesTheOthersAsTheyWere()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0103")
                            s.OpenHistory(0, Sub(window)
                                                 ' With no row picked, Remove acts on row 0, the
                                                 ' newest stored entry.
                                                 Session.Answering(Sub() Session.Part(Of Button)(window, "btnRemoveRow").PerformClick(), Session.Press("Yes"))
                                                 Session.Part(Of Button)(window, "btnClose").PerformClick()
                                             End Sub)
                            Assert.Equal("New", s.Grid().Rows(0).Cells("colStatus").Value)
                            s.Click("btnSave")
                            Dim stored = s.Stored().cSerializedInventoryItemList.First(Function(i) i.ID = SN1005).cSerializedInventoryItemHistoryList
                            Assert.Equal(New String() {"NEW"}, stored.Select(Function(h) h.TransactionTypeCd).ToArray())
                            ' The exact time check shows that Save leaves the remaining entry's
                            ' recorded time as it was.
                            Assert.Equal(New Date(2024, 3, 1, 10, 0, 0), stored(0).RecordedDt)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Without the pop-up's Screen element, the History link opens a "Permissions" box instead of
    ''' the pop-up; the handler answers it with OK.
    ''' </summary>
    <Fact>
    Public Sub WithoutPopUpAccessTheHistoryIsRefused()
        Session.Run(Sub()
                        Using s As New Session(User("MN", "MN", popUp:=False))
                            s.Choose("cboClinics", "0101")
                            Dim captions As New List(Of String)
                            ' Press works as OpenHistory's handler because the refusal is itself a
                            ' modal window.
                            s.OpenHistory(0, Session.Press("OK", captions))
                            Assert.Equal(New String() {"Permissions"}, captions.ToArray())
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' With view level MN and update level LA, Add Row is disabled before a clinic is chosen and at
    ''' clinic 0201 of agency 02, where the grid is also read-only. Both open up at clinic 0101.
    ''' </summary>
    <Fact>
    Public Sub TheUpdateLevelDecidesAddAndEditAtTheChosenClinic()
        Session.Run(Sub()
                        Using s As New Session(User("MN", "LA"))
                            Assert.False(s.Find(Of Button)("btnAddRow").Enabled)
                            s.Choose("cboLocalAgency", "02")
                            s.Choose("cboClinics", "0201")
                            Assert.False(s.Find(Of Button)("btnAddRow").Enabled)
                            Assert.True(s.Grid().ReadOnly)
                            s.Choose("cboLocalAgency", "01")
                            s.Choose("cboClinics", "0101")
                            Assert.True(s.Find(Of Button)("btnAddRow").Enabled)
                            Assert.False(s.Grid().ReadOnly)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub TheLevelsDecideTheAgencyList()
        Session.Run(Sub()
                        ' CallByName reads the display property late-bound, so these checks need
                        ' no reference to the item types of the combos.
                        Dim agencies = Function(s As Session) s.Find(Of ComboBox)("cboLocalAgency").Items.Cast(Of Object)().Select(Function(a) CStr(CallByName(a, "LocalAgency_FFID_Name", CallType.Get))).ToArray()
                        Dim clinics = Function(s As Session) s.Find(Of ComboBox)("cboClinics").Items.Cast(Of Object)().Select(Function(c) CStr(CallByName(c, "ClinicFFID_ClinicName", CallType.Get))).ToArray()
                        Using s As New Session(User("LA", "LA"))
                            ' At agency level the list holds only the user's agency, the combo is
                            ' disabled, and clinic 0101's items load without any pick.
                            Assert.Equal(New String() {"01 - County Health"}, agencies(s))
                            Assert.False(s.Find(Of ComboBox)("cboLocalAgency").Enabled)
                            Assert.Equal(New String() {"SN-1001", "SN-1002"}, s.Serials())
                        End Using
                        Using s As New Session(User("CLNC", "CLNC", agencies:=1))
                            ' With one agency kept, both lists start with an empty entry, and all
                            ' three clinics of agency 01 are offered.
                            Assert.Equal(New String() {"", "01 - County Health"}, agencies(s))
                            Assert.Equal(New String() {"", "0101 - North Clinic", "0102 - South Clinic", "0103 - East Clinic"}, clinics(s))
                        End Using
                        Using s As New Session(User("None", "LA"))
                            ' With view level None and update level LA, only agency 01 and clinic
                            ' 0101 are offered.
                            Assert.Equal(New String() {"01 - County Health"}, agencies(s))
                            Assert.Equal(New String() {"0101 - North Clinic"}, clinics(s))
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Another module's tree, which publishes "LA/Clinic FI" when the user selects a node and asks the
    ''' open views to close through "CloseYourView".
    ''' </summary>
    Public Class Tree
        ''' <summary>
        ''' Adding an instance to a work item's Items lets the event broker connect each publication
        ''' to every subscription with the same topic string.
        ''' </summary>
        <EventPublication("LA/Clinic FI")> _
        Public Event NodeSelected As EventHandler

        <EventPublication("CloseYourView")> _
        Public Event CloseViews As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))

        Public Sub SelectNode()
            RaiseEvent NodeSelected(Me, System.EventArgs.Empty)
        End Sub

        Public Sub CloseTheViews()
            RaiseEvent CloseViews(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
        End Sub
    End Class

    ''' <summary>
    ''' Close with Yes saves and closes. The "CloseYourView" topic removes the screen, and the
    ''' module state survives only when a tree node was selected first. A new module instance then
    ''' uses that state rather than the file.
    ''' </summary>
    <Fact>
    Public Sub CloseSavesOnYesClosesAtOnceWithoutChangesAndKeepsStateAfterATreeNode()
        Session.Run(Sub()
                        Using s As New Session()
                            s.Choose("cboClinics", "0101")
                            Session.Type(s.Grid(), 0, "colInv", "12345")
                            Session.Answering(Sub() s.Click("btnClose"), Session.Press("Yes"))
                            Assert.False(s.Shell.Visible)
                            Assert.Equal("12345", s.Stored().cSerializedInventoryItemList(0).InventoryNr)
                        End Using
                        ' The same scenario runs twice, without and with a tree node selected
                        ' first.
                        For Each nodeSelected As Boolean In {False, True}
                            Using s As New Session()
                                s.Choose("cboClinics", "0101")
                                ' The pop-up is opened and closed before the views are asked to
                                ' close.
                                s.OpenHistory(0, Sub(window) Session.Part(Of Button)(window, "btnClose").PerformClick())
                                Dim tree As New Tree
                                s.Shell.RootWorkItem.Items.Add(tree)
                                If nodeSelected Then tree.SelectNode()
                                tree.CloseTheViews()
                                Assert.Empty(s.Shell.Controls.Find("grdSerializedInventoryItems", True))
                                ' The root work item's "SerializedInventory" state is set only on
                                ' the pass that selected a node.
                                Assert.Equal(nodeSelected, s.Shell.RootWorkItem.State("SerializedInventory") IsNot Nothing)
                                ' The file changes after the screen has closed, so a reload that
                                ' reads the file shows "SN-X".
                                Session.Edit(s.Folder, "SerializedInventory.xml", Sub(inventory) inventory.Descendants("ProductSerialNr").First().Value = "SN-X")
                                ' AddNew puts a new module instance into the root work item, and
                                ' Load starts it as at the shell's start.
                                s.Shell.RootWorkItem.Items.AddNew(Of SerializedInvModule)().Load()
                                s.Choose("cboClinics", "0101")
                                ' For example, with a node selected the kept state still shows
                                ' "SN-1001"; without one the reload reads the edited file and
                                ' shows "SN-X".
                                Assert.Equal(If(nodeSelected, "SN-1001", "SN-X"), s.Serials()(0))
                            End Using
                        Next
                    End Sub)
    End Sub

End Class
