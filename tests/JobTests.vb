Imports Xunit

''' <summary>
''' One test a job of shared/JOBS.md, through the shell stand-in and the module start.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub J01_OpenAsksForAClinicThenShowsItsInventoryInCirculation()
        Session.Run(Sub()
                        Using s As New Session()
                            Assert.Equal(New String() {"Getting Serialized Inventory...", "Ready"}, s.Statuses.ToArray())
                            Assert.Equal(New String() {"Clinic is required when a Local Agency is selected."}, s.Messages())
                            Assert.Empty(s.Serials())
                            s.Choose("cboClinics", "0101")
                            Assert.Equal(New String() {"SN-1001", "SN-1002"}, s.Serials())
                            Dim grid As DataGridView = s.Grid()
                            Assert.Equal("New", grid.Rows(0).Cells("colStatus").Value)
                            Assert.Equal("Issued", grid.Rows(1).Cells("colStatus").Value)
                            Assert.Equal("0101", grid.Rows(0).Cells("colClinicID").Value)
                            Assert.Equal("01 - County Health", s.Find(Of ComboBox)("cboLocalAgency").Text)
                            Assert.True(s.Find(Of Button)("btnSave").Enabled)
                        End Using
                    End Sub)
    End Sub

End Class
