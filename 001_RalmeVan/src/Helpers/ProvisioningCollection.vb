' Loads a provisioning collection with its applications and servers from the Entity Framework
' context, saves replacement server and application lists for a collection, and starts remote
' provisioning phases through a per-data-center SOAP client. GetProvisioningCollection turns
' joined database rows into a flat ProvisioningCollections.ProvisioningCollection, repeating each
' server row by its Qty. Each POST method deletes the collection's rows, saves, then inserts new
' rows one at a time, saving after each. BeginPhase1 and BeginPhase3 get an auth token for the
' data center, call the service, and write a failure status on the collection row. Each method
' opens and disposes its own context.
Imports System.Data.Entity
Imports RalmeVan.QuadaRix
Imports RalmeVan.Data
Imports RalmeVan.ProvisioningCollections

Namespace Helpers
Public Class ProvisioningCollection

    ''' <summary>
    ''' The numeric values match ProvisioningCollectionTypeId; a null id is read as Shared, and an
    ''' id outside 1–2 still converts, with ToString giving the number as text, e.g. "3".
    ''' </summary>
    Public Enum ProvisioningCollectionType As Integer
        [Shared] = 1
        VDI = 2
    End Enum

    ''' <summary>
    ''' Throws if no collection row, or more than one, has the id, because Single is called on the
    ''' loaded list.
    ''' </summary>
    Public Shared Function GetProvisioningCollection(ProvisioningCollectionId As Integer) As ProvisioningCollections.ProvisioningCollection

        Using db As New RalmeVanDbContext

            ' The query is materialized once, so the repeated Single calls below read the
            ' in-memory list instead of querying again.
            Dim qProvisioningCollection As List(Of Data.ProvisioningCollection) = (From t In db.ProvisioningCollections.AsNoTracking
                                                                                   Where t.ProvisioningCollectionId = ProvisioningCollectionId).ToList

            ' Inner join: a collection application whose ApplicationId has no matching application
            ' row is left out of the result.
            Dim qApplications =
                (From t In db.ProvisioningCollectionApplications.AsNoTracking
                 Join tApps In db.dradario_Applications.AsNoTracking
                   On t.ApplicationId Equals tApps.id
                 Where t.ProvisioningCollectionId = ProvisioningCollectionId).ToList

            ' Inner join on the role id; a server row with an unknown role is dropped.
            Dim qServers =
                (From t In db.ProvisioningCollectionServers.AsNoTracking
                 Join ts In db.dradario_ServerRoles.AsNoTracking
                   On t.ServerRoleId Equals ts.ServerRoleID
                 Where t.ProvisioningCollectionId = ProvisioningCollectionId).ToList

            Dim rProvisioningCollection As New ProvisioningCollections.ProvisioningCollection

            rProvisioningCollection.Applications = New List(Of pcApplication)
            rProvisioningCollection.Cache = Utilities.ProvisioningCollection.GetCache(ProvisioningCollectionId)
            ' The current level is the number of items GetCache returns for this collection.
            rProvisioningCollection.CurrentCacheLevel = rProvisioningCollection.Cache.Count
            rProvisioningCollection.DataCenter = qProvisioningCollection.Single.DataCenter.ToLower
            rProvisioningCollection.DefaultDataShareDrive = qProvisioningCollection.Single.DefaultDataShareDrive
            rProvisioningCollection.Description = qProvisioningCollection.Single.Description
            rProvisioningCollection.MinimumCacheLevel = qProvisioningCollection.Single.MinimumCacheLevel
            rProvisioningCollection.Name = qProvisioningCollection.Single.Name
            rProvisioningCollection.ProvisioningCollectionId = qProvisioningCollection.Single.ProvisioningCollectionId
            rProvisioningCollection.OperatingSystem = qProvisioningCollection.Single.OperatingSystem
            rProvisioningCollection.Servers = New List(Of pcServer)
            rProvisioningCollection.Status = qProvisioningCollection.Single.Status
            rProvisioningCollection.Version = qProvisioningCollection.Single.Version
            rProvisioningCollection.ValidationError = qProvisioningCollection.Single.ValidationError

            ' GetValueOrDefault(1) makes a missing type id count as Shared.
            Dim pcType As ProvisioningCollectionType =
                CType(qProvisioningCollection.Single.ProvisioningCollectionTypeId.GetValueOrDefault(1), ProvisioningCollectionType)
            rProvisioningCollection.Type = pcType.ToString

            For Each q In qApplications
                Dim app As New pcApplication
                app.ApplicationID = q.t.ApplicationId
                app.ApplicationName = q.tApps.Application
                app.ApplicationVersion = q.t.ApplicationVersion
                ' Each application row is read as having an associated application; Value on a
                ' null id throws.
                app.AssociatedApplicationID = q.t.AssociatedApplicationID.Value
                app.AssociatedApplicationName = Utilities.GetApplicationName(q.t.AssociatedApplicationID.Value)
                app.Installed = q.t.Installed
                rProvisioningCollection.Applications.Add(app)
            Next

            ' Each server row produces Qty identical pcServer entries, e.g. Qty 3 adds one here
            ' and two in the loop below; Qty 0 or less still adds one.
            For Each q In qServers
                Dim s As New pcServer
                s.HyperVisorTemplateName = q.t.HyperVisorTemplateName
                s.Role = q.ts.ServerRoleName
                s.StorageType = q.t.StorageType
                s.ServerName = q.t.ServerName
                ' A non-null size is what marks a data drive, matching how
                ' POSTProvisioningCollectionServers only writes size when DataDrive is set.
                If q.t.DataDriveSizeGB IsNot Nothing Then
                    s.DataDrive = True
                    s.DataDriveSizeGB = q.t.DataDriveSizeGB.Value
                    s.DataDriveStorageType = q.t.DataDriveStorageType
                Else
                    s.DataDrive = False
                End If
                rProvisioningCollection.Servers.Add(s)
                If q.t.Qty > 1 Then
                    For i As Integer = 1 To (q.t.Qty - 1)
                        Dim ss As New pcServer
                        ss.HyperVisorTemplateName = q.t.HyperVisorTemplateName
                        ss.Role = q.ts.ServerRoleName
                        ss.StorageType = q.t.StorageType
                        ss.ServerName = q.t.ServerName
                        If q.t.DataDriveSizeGB IsNot Nothing Then
                            ss.DataDrive = True
                            ss.DataDriveSizeGB = q.t.DataDriveSizeGB.Value
                            ss.DataDriveStorageType = q.t.DataDriveStorageType
                        Else
                            ss.DataDrive = False
                        End If
                        rProvisioningCollection.Servers.Add(ss)
                    Next
                End If
            Next

            Return rProvisioningCollection

        End Using

    End Function

    ''' <summary>
    ''' Replaces all server rows of the collection; in Shared collections, servers of role 2 are
    ''' merged into one row whose Qty counts them.
    ''' </summary>
    Public Shared Sub POSTProvisioningCollectionServers(ProvisioningCollectionId As Integer,
                                                        Servers As List(Of pcServer),
                                                        DataCenter As String,
                                                        Type As ProvisioningCollectionType)

        Using db As New RalmeVanDbContext()

            db.ProvisioningCollectionServers.RemoveRange(
                db.ProvisioningCollectionServers.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId))
            ' Saving the delete first means the role-2 lookup below can only find a row inserted
            ' during this call.
            db.SaveChanges()

            ' Becomes 1 once a role-2 row has been inserted; later role-2 servers raise that row's
            ' Qty. Example: three role-2 servers give one row with Qty 3.
            Dim sharedRestrict As Integer = 0

            For Each s In Servers

                Dim pcServer As New Data.ProvisioningCollectionServer

                pcServer.ProvisioningCollectionId = ProvisioningCollectionId

                If Type = ProvisioningCollectionType.Shared Then
                    ' The role is matched by name ignoring case; Single throws if no role, or more
                    ' than one, has that name.
                    Dim serverRoleId As Integer = db.dradario_ServerRoles.Where(Function(t) t.ServerRoleName.Equals(s.Role, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.ServerRoleID).Single
                    If serverRoleId = 2 Then
                        If sharedRestrict = 1 Then
                            ' Single finds exactly one row because the first role-2 server was
                            ' saved at the end of its iteration; without that per-item save this
                            ' lookup would fail.
                            Dim dt = db.ProvisioningCollectionServers.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId And t.ServerRoleId = 2).Single
                            dt.Qty = dt.Qty + 1
                            db.SaveChanges()
                            Continue For
                        End If
                        sharedRestrict = 1
                    End If
                    pcServer.ServerRoleId = serverRoleId
                Else
                    ' Non-Shared collections store every server as role 2 with Qty 1 and are never
                    ' merged.
                    pcServer.ServerRoleId = 2 'VDI Specific
                End If

                pcServer.StorageType = s.StorageType
                pcServer.HyperVisorTemplateName = s.HyperVisorTemplateName
                pcServer.Qty = 1

                ' Without a data drive, the size and storage type stay unset, which
                ' GetProvisioningCollection reads as no drive.
                If s.DataDrive Then
                    pcServer.DataDriveSizeGB = s.DataDriveSizeGB
                    pcServer.DataDriveStorageType = s.StorageType
                    pcServer.DataDriveStorageType = s.DataDriveStorageType
                End If

                db.ProvisioningCollectionServers.Add(pcServer)
                db.SaveChanges()
            Next

        End Using

    End Sub

    ''' <summary>
    ''' Replaces all application rows of the collection, keeping Installed and IconOrFolderPath from
    ''' earlier rows with the same id and version.
    ''' </summary>
    Public Shared Sub POSTProvisioningCollectionApplications(ProvisioningCollectionId As Integer,
                                                             Applications As List(Of ProvisioningCollections.newpcApplication))

        Using db As New RalmeVanDbContext

            ' ToList takes a snapshot of the existing rows before the delete, so their values can
            ' still be carried over.
            Dim tApplications As List(Of Data.ProvisioningCollectionApplication) =
                db.ProvisioningCollectionApplications.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId).ToList

            db.ProvisioningCollectionApplications.RemoveRange(
                db.ProvisioningCollectionApplications.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId))
            db.SaveChanges()

            For Each app In Applications
                ' Applications flagged as not needing a version are stored as "Latest"; this also
                ' changes the caller's object and is applied before matching.
                If db.dradario_Applications.Where(Function(t) t.id = app.ApplicationID).Single.VersionInfoNotRequired = 1 Then
                    app.ApplicationVersion = "Latest"
                End If
                Dim pca As New Data.ProvisioningCollectionApplication
                pca.ApplicationId = app.ApplicationID
                pca.ApplicationVersion = app.ApplicationVersion
                pca.AssociatedApplicationID = app.AssociatedApplicationID
                ' Id and version (case-insensitive) must both match. Example: an existing (5,
                ' "2.0", Installed) keeps Installed for an incoming (5, "2.0") but not for (5,
                ' "3.0").
                Dim exApp As Data.ProvisioningCollectionApplication = tApplications.Find(Function(f) f.ApplicationId = app.ApplicationID And f.ApplicationVersion.Equals(app.ApplicationVersion, StringComparison.InvariantCultureIgnoreCase))
                If exApp IsNot Nothing Then
                    pca.Installed = exApp.Installed
                    pca.IconOrFolderPath = exApp.IconOrFolderPath
                Else
                    pca.Installed = False
                End If
                pca.ProvisioningCollectionId = ProvisioningCollectionId
                db.ProvisioningCollectionApplications.Add(pca)
                db.SaveChanges()
            Next

        End Using

    End Sub

    ''' <summary>
    ''' Returns False when Phase1 reports failure and throws when the call fails; on True the status
    ''' stays "Server Creation In Progress" as far as this method is concerned.
    ''' </summary>
    Public Shared Function BeginPhase1(DataCenter As String, ProvisioningCollectionId As Integer) As Boolean

        Using db As New RalmeVanDbContext()

            Dim pc As Data.ProvisioningCollection =
                db.ProvisioningCollections.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId).Single

            ' Saved before the remote call so the in-progress state is visible while Phase1 runs.
            ' If Phase1 throws, the status is set to "Server Creation Failed" and the error is passed on.
            pc.Status = "Server Creation In Progress"
            db.SaveChanges()

            ' The client is picked by data center, and the token below comes from the same data
            ' center.
            Dim cs As QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)
            Dim result As Boolean
            Try
                Dim au As String = QuadaRixWS.GetAuthToken2(DataCenter)
                result = cs.Phase1(au, ProvisioningCollectionId)
                ' Close on success, Abort on failure, since closing a faulted WCF channel can
                ' throw.
                cs.Close()
            Catch
                cs.Abort()
                pc.Status = "Server Creation Failed"
                db.SaveChanges()
                Throw
            End Try

            ' A False result is recorded as a failed creation before returning.
            If Not result Then
                pc.Status = "Server Creation Failed"
                db.SaveChanges()
                Return False
            End If

            Return True

        End Using

    End Function

    ''' <summary>
    ''' Unlike BeginPhase1, this sets no status before the call and none when it throws; only a
    ''' False result writes "Validation Failed".
    ''' </summary>
    Public Shared Sub BeginPhase3(DataCenter As String, ProvisioningCollectionId As Integer)

        Using db As New RalmeVanDbContext()

            ' The row is loaded before the remote call, so a missing collection throws before the
            ' service is contacted.
            Dim pc As Data.ProvisioningCollection =
                db.ProvisioningCollections.Where(Function(t) t.ProvisioningCollectionId = ProvisioningCollectionId).Single

            Dim cs As QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)
            Dim result As Boolean
            Try
                Dim au As String = QuadaRixWS.GetAuthToken2(DataCenter)
                result = cs.Phase3(au, ProvisioningCollectionId)
                cs.Close()
            Catch
                cs.Abort()
                Throw
            End Try

            If Not result Then
                pc.Status = "Validation Failed"
                db.SaveChanges()
            End If

        End Using

    End Sub

End Class
End Namespace
