' Stand-in for the TALMEBEX LA/Clinic/Counties Controller module: its contract (local agencies and
' their clinics) and its local agency service, which reads LocalAgencies.xml and the user's agencies in User.xml.
Imports System.IO
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    Public Class cLocalAgency
        Public Property ID As Guid
        Public Property LocalAgency_FFID_Name As String = String.Empty
        Public Property cClinicListList As New ClientList(Of cClinicList)
    End Class

    Public Class cClinicList
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property FFClinicID As String = String.Empty
        Public Property FFLocalAgencyID As String = String.Empty
        Public Property ClinicFFID_ClinicName As String = String.Empty
    End Class

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services

    Public Interface ILocalAgencyService
        Function GetLocalAgency(id As Guid) As cLocalAgency
        Function GetMyLocalAgencies(addBlank As Boolean, blankClinics As Boolean, activeOnly As Boolean) As ClientList(Of cLocalAgency)
        Function GetLocalAgencies(addBlank As Boolean, blankClinics As Boolean) As ClientList(Of cLocalAgency)
        Function GetClinics() As ClientList(Of cClinicList)
    End Interface

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Services

    ''' <summary>
    ''' Serves the local agencies and clinics of LocalAgencies.xml; the signed-in user's agencies come from
    ''' User.xml. Agencies with Status "D" are inactive.
    ''' </summary>
    Public Class LocalAgencyService
        Implements ILocalAgencyService

        Private ReadOnly _dataFolder As String
        Private ReadOnly _agencies As New Dictionary(Of Boolean, List(Of cLocalAgency))
        Private ReadOnly _inactive As New HashSet(Of Guid)
        Private ReadOnly _blank As New cLocalAgency

        Public Sub New(dataFolder As String)
            Me._dataFolder = dataFolder
        End Sub

        ''' <summary>The agency with that ID, or Nothing.</summary>
        Public Function GetLocalAgency(id As Guid) As cLocalAgency Implements ILocalAgencyService.GetLocalAgency
            Return Me.Read(False, False, False).FirstOrDefault(Function(a) a.ID = id)
        End Function

        ''' <summary>The agencies assigned to the user (the Agency elements of User.xml).</summary>
        Public Function GetMyLocalAgencies(addBlank As Boolean, blankClinics As Boolean, activeOnly As Boolean) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetMyLocalAgencies
            Dim mine = XDocument.Load(Path.Combine(Me._dataFolder, "User.xml")).Root.Elements("Agency").Select(Function(a) New Guid(a.@ID)).ToList()
            Dim result As New ClientList(Of cLocalAgency)
            For Each agency In Me.Read(addBlank, blankClinics, activeOnly)
                If agency.ID = Guid.Empty OrElse mine.Contains(agency.ID) Then result.Add(agency)
            Next
            Return result
        End Function

        Public Function GetLocalAgencies(addBlank As Boolean, blankClinics As Boolean) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetLocalAgencies
            Return Me.Read(addBlank, blankClinics, False)
        End Function

        ''' <summary>Every clinic of every agency.</summary>
        Public Function GetClinics() As ClientList(Of cClinicList) Implements ILocalAgencyService.GetClinics
            Dim result As New ClientList(Of cClinicList)
            For Each agency In Me.Read(False, False, False)
                agency.cClinicListList.ForEach(AddressOf result.Add)
            Next
            Return result
        End Function

        ''' <summary>
        ''' The agencies with their clinics. addBlank puts a blank first agency with no clinics; blankClinics
        ''' a blank first clinic ("no clinic") in each agency's list; activeOnly leaves out Status "D". The file
        ''' is read once for each blankClinics, so every call hands out the same agency objects.
        ''' </summary>
        Private Function Read(addBlank As Boolean, blankClinics As Boolean, activeOnly As Boolean) As ClientList(Of cLocalAgency)
            If Not Me._agencies.ContainsKey(blankClinics) Then Me._agencies(blankClinics) = Me.Load(blankClinics)
            Dim result As New ClientList(Of cLocalAgency)
            If addBlank Then result.Add(Me._blank)
            For Each agency In Me._agencies(blankClinics)
                If Not (activeOnly AndAlso Me._inactive.Contains(agency.ID)) Then result.Add(agency)
            Next
            Return result
        End Function

        Private Function Load(blankClinics As Boolean) As List(Of cLocalAgency)
            Dim agencies As New List(Of cLocalAgency)
            For Each element In XDocument.Load(Path.Combine(Me._dataFolder, "LocalAgencies.xml")).Root.Elements("LocalAgency")
                Dim agency As New cLocalAgency With {.ID = New Guid(element.@ID), .LocalAgency_FFID_Name = element.@FFID & " - " & element.@Name}
                If element.@Status = "D" Then Me._inactive.Add(agency.ID)
                If blankClinics Then agency.cClinicListList.Add(New cClinicList With {.LA_ID = agency.ID})
                For Each clinic In element.Elements("Clinic")
                    agency.cClinicListList.Add(New cClinicList With {.ID = New Guid(clinic.@ID), .LA_ID = agency.ID,
                        .FFClinicID = clinic.@FFID, .FFLocalAgencyID = element.@FFID, .ClinicFFID_ClinicName = clinic.@FFID & " - " & clinic.@Name})
                Next
                agencies.Add(agency)
            Next
            Return agencies
        End Function

    End Class

End Namespace
