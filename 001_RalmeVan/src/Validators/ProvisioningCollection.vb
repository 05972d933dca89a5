' Validates a provisioning collection request, its servers and its applications, returning the
' first error text found or an empty string. The main check runs in stages: required fields and
' type, partner access to the data center, layout rules for shared or vdi, then per-server checks
' against the data center's hypervisor templates and their storage types. For shared collections
' each server also runs the application check, which finds each application in the database among
' those owned by reseller 0 or by the partner. A separate function confirms that a collection id
' exists and that its data center belongs to the partner.
Imports RalmeVan.Helpers
Imports RalmeVan.Data

Namespace Validators
    Public Class ProvisioningCollection
        Public Shared Function isValidProvisioningCollection(PartnerId As Integer, DataCenter As String, DefaultDataShareDrive As String, Name As String, OperatingSystem As String, Type As String, Servers As List(Of ProvisioningCollections.pcServer), Applications As List(Of ProvisioningCollections.newpcApplication)) As String
            If String.IsNullOrWhiteSpace(DataCenter) Then
                Return "DataCenter is required."
            End If
            If String.IsNullOrWhiteSpace(Name) Then
                Return "Name is required."
            End If
            If String.IsNullOrWhiteSpace(Type) Then
                Return "Type is required."
            End If

            Dim allowedTypes As String() = {"shared", "vdi"}
            ' Type is lowered before the comparison, so "Shared" and "VDI" are accepted. The
            ' Select Case below relies on the same lowering.
            If allowedTypes.Contains(Type.ToLower) = False Then
                Return "Type is not valid."
            End If

            ' This runs only after the required fields are confirmed present, so DataCenter is
            ' never blank here.
            If Partner.isValidPartnerDataCenter(PartnerId, DataCenter) = False Then
                Return "The supplied value for DataCenter is not valid."
            End If

            Select Case Type.ToLower
                Case "shared"
                    If String.IsNullOrWhiteSpace(OperatingSystem) Then Return "OperatingSystem is required."
                    If String.IsNullOrWhiteSpace(DefaultDataShareDrive) Then Return "DefaultDataShareDrive is required."

                    Dim AllowedOperatingSystems As New List(Of String)
                    AllowedOperatingSystems.Add("Windows Server 2008 R2".ToLower)
                    AllowedOperatingSystems.Add("Windows Server 2012 R2".ToLower)
                    AllowedOperatingSystems.Add("Windows Server 2016".ToLower)
                    AllowedOperatingSystems.Add("Windows Server 2019".ToLower)

                    ' Both sides are lower case, so any capitalisation of a listed name passes.
                    If AllowedOperatingSystems.Contains(OperatingSystem.ToLower) = False Then Return "OperatingSystem is not valid."

                    If Servers.Count = 0 Then Return "A minimum of one server is required."
                    If DefaultDataShareDrive.Length <> 1 Then Return "DefaultDataSharesDrive must be a single Alpha Character."
                    ' CChar takes the first character. The length check above makes it the only
                    ' one, so "D" passes and "1" fails.
                    If Char.IsLetter(CChar(DefaultDataShareDrive)) = False Then Return "DefaultDataSharesDrive must be a single Alpha Character."

                    ' Role counts decide the layout. More than one TSData fails. Exactly one
                    ' TSData is enough on its own. Zero TSData needs at least one Data and one TS
                    ' server, so roles TS and Data pass, while roles TS and TS fail with the Data
                    ' message.
                    If Servers.FindAll(Function(f) String.Equals(f.Role, "TSData", StringComparison.CurrentCultureIgnoreCase)).Count > 1 Then
                        Return "Only one server role of TSData may be configured for the Workspace Template."
                    ElseIf Servers.FindAll(Function(f) String.Equals(f.Role, "TSData", StringComparison.CurrentCultureIgnoreCase)).Count = 0 Then

                        'A tsdata server need not be present.  If not present then a data server must be present.
                        If Servers.FindAll(Function(f) String.Equals(f.Role, "Data", StringComparison.CurrentCultureIgnoreCase)).Count = 0 Then
                            Return "The template does not contain a TSData server. If no TSData server is present then at least one Data server must be added."
                        End If
                        If Servers.FindAll(Function(f) String.Equals(f.Role, "TS", StringComparison.CurrentCultureIgnoreCase)).Count = 0 Then
                            Return "The template does not contain a TSData server. If no TSData server is present then at least one TS server must be added."
                        End If
                    End If
                Case "vdi"
                    'There can only be one VDI server
                    If Servers.Count <> 1 Then Return "Only one server can be specified for type VDI."
            End Select

            Dim DataCenterResourceAllocationType As String = Utilities.vDCResourceAllocationType(DataCenter)

            'Shared and VDI
            For Each Server In Servers
                ' The loop stops at the first failing server and returns its message.
                If String.IsNullOrWhiteSpace(Server.HyperVisorTemplateName) Then Return "HyperVisorTemplateName is required."
                If String.IsNullOrWhiteSpace(Server.StorageType) Then Return "StorageType is required."

                'Does template exist
                Dim Templates As List(Of Hypervisors.Template) = Hypervisor.GetTemplates(DataCenter)
                Dim foundTemplate = Templates.Find(Function(f) f.Name.ToString.Equals(Server.HyperVisorTemplateName, StringComparison.CurrentCultureIgnoreCase))
                If foundTemplate Is Nothing Then Return "The supplied HyperVisorTemplateName is invalid."
                ' The storage type must belong to this server's own matched template, not to any
                ' template in the data center.
                If foundTemplate.StorageTypes.Find(Function(f) f.Equals(Server.StorageType, StringComparison.CurrentCultureIgnoreCase)) Is Nothing Then Return "The supplied StorageType is invalid."

                ' Roles and applications are checked only for shared collections; vdi servers skip
                ' both.
                If Type.Equals("Shared", StringComparison.InvariantCultureIgnoreCase) Then
                    If String.IsNullOrWhiteSpace(Server.Role) Then Return "Role is required."
                    Dim AllowedRoles As New List(Of String)
                    AllowedRoles.Add("ts")
                    AllowedRoles.Add("tsdata")
                    AllowedRoles.Add("data")
                    If AllowedRoles.Contains(Server.Role.ToLower) = False Then Return "The supplied Role is invalid."

                    ' The application check does not depend on the current server, so it repeats
                    ' the same result for each shared server.
                    Dim appErr As String = isValidProvisioningCollectionApplications(PartnerId, Applications)
                    If String.IsNullOrWhiteSpace(appErr) = False Then Return appErr
                End If

                ' The data drive's storage type is validated against the same template as the main
                ' storage type.
                If Server.DataDrive Then
                    If Server.DataDriveSizeGB < 1 Then Return "DataDriveSizeGB minimum value is 1."
                    If String.IsNullOrWhiteSpace(Server.DataDriveStorageType) Then Return "DataDriveStorageType is required."
                    If foundTemplate.StorageTypes.Find(Function(f) f.Equals(Server.DataDriveStorageType, StringComparison.CurrentCultureIgnoreCase)) Is Nothing Then Return "The supplied DataDriveStorageType is invalid."
                End If
            Next

            Return ""
        End Function

        Public Shared Function isValidProvisioningCollectionId(PartnerID As Integer, ProvisioningCollectionId As Integer) As Boolean
            Using db = New RalmeVanDbContext
                'Verify that the user has access to the object
                If db.ProvisioningCollections.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId).ToList.Count = 0 Then
                    Return False
                End If
                ' Access depends on whether the collection's stored data center belongs to the
                ' partner.
                If Partner.isValidPartnerDataCenter(PartnerID, db.ProvisioningCollections.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId).ToList.Single.DataCenter) = False Then Return False
                Return True
            End Using
        End Function

        Public Shared Function isValidProvisioningCollectionApplications(PartnerID As Integer, Applications As List(Of ProvisioningCollections.newpcApplication)) As String
            using db = new RalmeVanDbContext
                For Each App In Applications
                    'Does the app exist?
                    If db.dradario_Applications.Where(Function(t) t.id = App.ApplicationID And (t.ResellerID = 0 Or t.ResellerID = PartnerID)).Count = 0 Then Return "Application not found."
                    If db.dradario_Applications.Where(Function(t) t.id = App.ApplicationID And (t.ResellerID = 0 Or t.ResellerID = PartnerID)).Single.AppMustBeAssociated = 1 Then
                        If App.AssociatedApplicationID = Nothing Then Return "AssociatedApplicationID can not be NULL for applications that require an association."
                        ' The associated application must appear in the same request list. It is
                        ' matched by ApplicationID there, not looked up in the database.
                        If Applications.Find(Function(f) f.ApplicationID = App.AssociatedApplicationID) Is Nothing Then Return "The supplied AssociatedClientApplicationID is not a valid for the supplied list of applications."
                    End If
                    ' A version string is required unless the application row marks version
                    ' information as not required.
                    If db.dradario_Applications.Where(Function(t) t.id = App.ApplicationID And (t.ResellerID = 0 Or t.ResellerID = PartnerID)).Single.VersionInfoNotRequired = False Then
                        If String.IsNullOrWhiteSpace(App.ApplicationVersion) Then Return "ApplicationVersion is required."
                    End If
                Next
            End using
            ' An empty application list passes without any database query.
            Return ""
        End Function


    End Class
End Namespace
