' Converts custom RDP property strings to and from a model of on/off flags, supplies fixed option
' lists for host pools, load balancing, application groups and desktop assignment, and works out a
' company's virtual desktop status. The string parser and the string builder share one format of
' semicolon-separated "name:type:value" entries, so a string from the builder parses back to the
' same eight flags. GetWVDInfo first reads the company's default data-center site from the
' database. It then asks Azure whether the desktop virtualization provider is registered. When it
' is, it creates a default workspace if there is none and sets the data center's enabled flag.
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports Newtonsoft.Json

Namespace Helpers
    Partial Public Class WVDv2
        ''' <summary>
        ''' Parses a custom RDP property string into flags. Each entry is split on ':', with the
        ''' name at index 0 and the value at index 2; the type at index 1 is ignored. Unrecognised
        ''' names are skipped, and a flag whose entry is absent from a non-empty string keeps the
        ''' value a new model holds. The trailing ';' written by the builder leaves an empty final
        ''' entry, which falls to Case Else without reading index 2.
        ''' </summary>
        Public Function getCustomRDPProperty(CustomRDPProperty As String) As Models.WVDv2.customRDPProperty
            Dim _customRDPProperty As New Models.WVDv2.customRDPProperty

            If Not String.IsNullOrWhiteSpace(CustomRDPProperty) Then
                Dim CustomRDPProperties = CustomRDPProperty.Split(";"c)

                For Each RDPProperty In CustomRDPProperties
                    Dim CustomRDPValue = RDPProperty.Split(":"c)

                    ' Names are matched exactly and case-sensitively, including the spaces in
                    ' "screen mode id".
                    Select Case CustomRDPValue(0)
                        Case "audiocapturemode"
                            ' Any value other than "0" turns the flag on, so
                            ' "audiocapturemode:i:1" gives audioInput = True.
                            If CustomRDPValue(2) = "0" Then
                                _customRDPProperty.audioInput = False
                            Else
                                _customRDPProperty.audioInput = True
                            End If
                        Case "audiomode"
                            ' Only "1" turns audio output on. The builder writes "2" for off, so
                            ' "audiomode:i:2" gives False.
                            If CustomRDPValue(2) = "1" Then
                                _customRDPProperty.audioOutput = True
                            Else
                                _customRDPProperty.audioOutput = False
                            End If
                        Case "redirectclipboard"
                            If CustomRDPValue(2) = "0" Then
                                _customRDPProperty.clipboard = False
                            Else
                                _customRDPProperty.clipboard = True
                            End If
                        Case "redirectcomports"
                            If CustomRDPValue(2) = "0" Then
                                _customRDPProperty.comPorts = False
                            Else
                                _customRDPProperty.comPorts = True
                            End If
                        Case "drivestoredirect"
                            ' Only "*" counts as redirecting disk drives; a value naming specific
                            ' drives gives False.
                            If CustomRDPValue(2) = "*" Then
                                _customRDPProperty.diskDrives = True
                            Else
                                _customRDPProperty.diskDrives = False
                            End If
                        Case "redirectprinters"
                            If CustomRDPValue(2) = "0" Then
                                _customRDPProperty.printers = False
                            Else
                                _customRDPProperty.printers = True
                            End If
                        Case "redirectsmartcards"
                            If CustomRDPValue(2) = "0" Then
                                _customRDPProperty.smartCards = False
                            Else
                                _customRDPProperty.smartCards = True
                            End If
                        Case "screen mode id"
                            ' Mode "1" is windowed, and any other value, such as the builder's
                            ' "2", means full screen.
                            If CustomRDPValue(2) = "1" Then
                                _customRDPProperty.fullScreenMode = False
                            Else
                                _customRDPProperty.fullScreenMode = True
                            End If
                        Case Else
                    End Select
                Next
            Else
                ' An empty or whitespace string yields this fixed set of defaults rather than
                ' leaving every flag at its initial value.
                _customRDPProperty.audioInput = False
                _customRDPProperty.audioOutput = True
                _customRDPProperty.clipboard = True
                _customRDPProperty.comPorts = False
                _customRDPProperty.diskDrives = False
                _customRDPProperty.printers = True
                _customRDPProperty.smartCards = True
                _customRDPProperty.fullScreenMode = True
            End If

            Return _customRDPProperty
        End Function

        ''' <summary>
        ''' Builds the string form of the flags. It emits all eight entries in a fixed order, each
        ''' ending in ';', and returns "" for Nothing. With every flag False the result begins
        ''' "audiocapturemode:i:0;audiomode:i:2;redirectclipboard:i:0;".
        ''' </summary>
        Public Function getCustomRDPProperty(CustomRDPProperty As Models.WVDv2.customRDPProperty) As String
            If CustomRDPProperty Is Nothing Then
                Return ""
            End If

            Dim _customRDPProperty As String = ""

            If CustomRDPProperty.audioInput Then
                _customRDPProperty = _customRDPProperty & "audiocapturemode:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "audiocapturemode:i:0;"
            End If

            If CustomRDPProperty.audioOutput Then
                _customRDPProperty = _customRDPProperty & "audiomode:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "audiomode:i:2;"
            End If

            If CustomRDPProperty.clipboard Then
                _customRDPProperty = _customRDPProperty & "redirectclipboard:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "redirectclipboard:i:0;"
            End If

            If CustomRDPProperty.comPorts Then
                _customRDPProperty = _customRDPProperty & "redirectcomports:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "redirectcomports:i:0;"
            End If

            If CustomRDPProperty.diskDrives Then
                _customRDPProperty = _customRDPProperty & "drivestoredirect:s:*;"
            Else
                ' When off, the entry has an empty value ("drivestoredirect:s:;"), which the
                ' parser reads as not "*", giving False.
                _customRDPProperty = _customRDPProperty & "drivestoredirect:s:;"
            End If

            If CustomRDPProperty.printers Then
                _customRDPProperty = _customRDPProperty & "redirectprinters:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "redirectprinters:i:0;"
            End If

            If CustomRDPProperty.smartCards Then
                _customRDPProperty = _customRDPProperty & "redirectsmartcards:i:1;"
            Else
                _customRDPProperty = _customRDPProperty & "redirectsmartcards:i:0;"
            End If

            If CustomRDPProperty.fullScreenMode Then
                _customRDPProperty = _customRDPProperty & "screen mode id:i:2;"
            Else
                _customRDPProperty = _customRDPProperty & "screen mode id:i:1;"
            End If

            Return _customRDPProperty
        End Function

        ''' <summary>
        ''' This and the three helpers below build a new list on each call, so a caller that changes
        ''' the returned list does not affect later callers.
        ''' </summary>
        Public Shared Function getHostPoolTypes() As List(Of String)
            Dim _hostPoolTypes As New List(Of String)

            _hostPoolTypes.AddRange({"Pooled", "Personal"})

            Return _hostPoolTypes
        End Function

        Public Shared Function getLoadBalancerTypes() As List(Of String)
            Dim _loadBalancerTypes As New List(Of String)

            _loadBalancerTypes.AddRange({"BreadthFirst", "DepthFirst"})

            Return _loadBalancerTypes
        End Function

        Public Shared Function getApplicationGroupTypes() As List(Of String)
            Dim _applicationGroupTypes As New List(Of String)

            _applicationGroupTypes.AddRange({"Desktop", "RemoteApp"})

            Return _applicationGroupTypes
        End Function

        Public Shared Function getPersonalDesktopAssignmentTypes() As List(Of String)
            Dim _personalDesktopAssignmentTypes As New List(Of String)

            _personalDesktopAssignmentTypes.AddRange({"Automatic", "Direct"})

            Return _personalDesktopAssignmentTypes
        End Function

        ''' <summary>
        ''' Returns Nothing when the company has no data-center code. It sets wvdSupported to False
        ''' when there is no default site or the hypervisor is not AzureRM. Otherwise
        ''' InitializationRequired is False only if the provider is registered and the workspace and
        ''' database steps all succeed.
        ''' </summary>
        Public Async Function GetWVDInfo(companyCode As String) As Task(Of Models.WVDv2.tenantInfo)
            Dim tenantInfo As New Models.WVDv2.tenantInfo
            Dim dataCenterCode = RalmeVan.Utilities.GetCompanyDataCenter(companyCode)
            Dim wvdEnabled As Boolean

            Using db = New RalmeVanDbContext
                ' Looks up the same data-center code again inside the context, and the result
                ' overwrites the value from the earlier call.
                dataCenterCode = Utilities.GetCompanyDataCenter(companyCode)

                'Continue only if datacenter code is available for this company
                If String.IsNullOrWhiteSpace(dataCenterCode) Then
                    tenantInfo = Nothing
                    Return tenantInfo
                End If

                ' Joins data centers to their sites and keeps only the default site of the
                ' matching data center. This supplies the subscription, the hypervisor type and
                ' the enabled flag in a single row.
                Dim dataCenterDetails = (From t In db.dradario_DataCenters.AsNoTracking
                                         Join tSite In db.DataCenterSites.AsNoTracking On t.DataCenterId Equals tSite.DataCenterId
                                         Where (t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase) And tSite.IsDefault = True)
                                         Select tSite.SubscriptionId, tSite.HypervisorType, IsWVDEnabled = t.WVDEnabled).FirstOrDefault()

                'Clearly, there is no data-center information for this company. 
                If dataCenterDetails Is Nothing Then
                    tenantInfo.wvdSupported = False

                    Return tenantInfo
                End If

                tenantInfo.subscriptionId = dataCenterDetails.SubscriptionId
                ' A null enabled flag in the database is treated as not enabled, so the update
                ' further down will run.
                wvdEnabled = dataCenterDetails.IsWVDEnabled.GetValueOrDefault(False)

                'Only companies hosted on Azure RM support WVD
                If dataCenterDetails.HypervisorType.Equals("AzureRM", StringComparison.InvariantCultureIgnoreCase) Then
                    tenantInfo.wvdSupported = True
                Else
                    tenantInfo.wvdSupported = False
                    Return tenantInfo
                End If
            End Using

            'Handle Workspace capability
            Try
                Dim azureAuthenticate As New AzureAuthenticate
                ' One management-scope token for this data center is reused for the provider
                ' check, the workspace listing and the workspace creation.
                Dim accessToken As String = azureAuthenticate.getAccessToken(AzureAuthenticate.AzureScope.Management, dataCenterCode)
                Dim provider = Await getProvider(accessToken, tenantInfo.subscriptionId, "Microsoft.DesktopVirtualization")

                ' The state must equal "Registered" exactly. Any other state marks initialization
                ' as required and skips workspace creation and the database update.
                If provider.registrationState = "Registered" Then
                    tenantInfo.InitializationRequired = False

                    'Get workspaces in this resource group
                    Dim workspaces = Await getWorkspaces(accessToken, companyCode, Nothing, "")

                    'if no workspace is found, create the default one
                    If workspaces.Count = 0 Then
                        ' The default workspace takes the client's name as its friendly name and
                        ' is placed in the site marked isDefault among the company's supported
                        ' sites.
                        Dim newWorkspace As New Models.WVDv2.newWorkspace
                        newWorkspace.friendlyName = Utilities.GetClientName(companyCode)

                        Dim selectedSite = getWVDSupportedSites(companyCode).Find(Function(f) (f.isDefault))
                        Await postWorkspace(accessToken, selectedSite, companyCode, companyCode, newWorkspace)
                    End If

                    'Update Database with WVD setting
                    Using db = New RalmeVanDbContext
                        ' The row is written only when the flag read earlier was not set, so
                        ' repeated calls do not save again. Single throws when there is not
                        ' exactly one matching row, and the Catch below then reports
                        ' initialization as required.
                        If Not wvdEnabled Then
                            Dim dataCenter = db.dradario_DataCenters.Where(Function(t) t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Single()
                            dataCenter.WVDEnabled = True
                            db.SaveChanges()
                        End If
                    End Using
                Else
                    tenantInfo.InitializationRequired = True
                End If
            Catch ex As Exception
                GlobalExceptionLogger.LogManual(ex)
                tenantInfo.InitializationRequired = True
            End Try

            Return tenantInfo
        End Function
    End Class
End Namespace
