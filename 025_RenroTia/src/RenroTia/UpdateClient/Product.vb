' Represents one Windows Installer product to the update client. The constructor asks MSI for the
' product's name and version, lists its patches and features, then sets up a per-user folder
' holding status.xml and updates.xml and loads saved settings. Per-message flags (applied, hidden,
' read) live in a dictionary keyed by message ID; it is filled from status.xml and written back by
' SaveUserStatus. Last-check times and intervals are kept twice, once for the current user (HKCU)
' and once for the machine (HKLM), and the property setters write each side back to the registry.
' A check's raw reply is cached to updates.xml and can be reloaded as an UpdateSet, while fresh
' checks go through the owning UpdateManager.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Xml
Imports WindowsInstaller
Imports System.Text
Imports System.IO
Imports log4net

Namespace RenroTia.UpdateClient
Public Class Product
    Private ReadOnly log As ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' The code passed to the constructor, returned by ProductCode. It keys the MSI queries, the
    ''' registry paths and the per-user folder name.
    ''' </summary>
    Private mProductID As String
    ''' <summary>
    ''' An empty name marks the product as not installed, and both ProductInstalled and the
    ''' ProductName fallback depend on that.
    ''' </summary>
    Private mProductName As String = ""
    Private patchCollection As New List(Of String)
    Private featureCollection As New List(Of String)
    Private mInstalledVersion As String = ""
    ''' <summary>
    ''' Keyed by message ID; entries are added only through GetUpdate.
    ''' </summary>
    Private mUpdates As New Dictionary(Of String, UpdateMessage)
    Private mProductCode As String = ""

    Private mUserLastUpdateCheck As Nullable(Of DateTime)
    ''' <summary>
    ''' LoadRegistryConfig passes the current value as the registry default, so this 1 stays in
    ''' effect when no UpdateInterval value is stored.
    ''' </summary>
    Private mUserUpdateInterval As Integer = 1

    Private mSystemLastUpdateCheck As Nullable(Of DateTime)
    Private mSystemUpdateInterval As Integer = 1

    Private mManager As UpdateManager

    ''' <summary>
    ''' Both stay empty if the constructor fails before assigning them.
    ''' </summary>
    Private userStatusFileName As String = ""
    Private lastResultsFileName As String = ""

    ''' <summary>
    ''' An empty ProductName means the product is not installed, so version, patches and features
    ''' are skipped. A failure to create the folder is only logged. Any other exception is logged,
    ''' and a partly initialised object is still returned.
    ''' </summary>
    Friend Sub New(ByVal theManager As UpdateManager, ByVal productID As String)
        Try
            log.Debug("Creating product " & productID)

            mManager = theManager

            mProductID = productID

            mProductName = GetMSIProperty("ProductName")
            If (mProductName.Length = 0) Then
                log.Debug("Product not installed")
            Else
                log.Debug("Product name: " & mProductName)

                mInstalledVersion = GetMSIProperty("VersionString")
                log.Debug("Installed version: " & mInstalledVersion)

                LoadPatches()
                LoadFeatures()
            End If

            ' For example, productID "X" gives the folder UserDataFolder\X.
            Dim pFolder As String = IO.Path.Combine(UpdateManager.UserDataFolder, productID)

            Try
                If (Not IO.Directory.Exists(pFolder)) Then
                    IO.Directory.CreateDirectory(pFolder)
                End If
            Catch ex As Exception
                log.Error("Failed to create user product directory " & pFolder)
            End Try

            userStatusFileName = IO.Path.Combine(pFolder, "status.xml")
            lastResultsFileName = IO.Path.Combine(pFolder, "updates.xml")

            ' Must follow the file name assignments, because LoadUserStatus reads
            ' userStatusFileName.
            LoadUserStatus()
        Catch ex As Exception
            log.Error("Error in creation", ex)
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return mProductName
    End Function


    Public ReadOnly Property UpdateManager() As UpdateManager
        Get
            Return mManager
        End Get
    End Property

    Public ReadOnly Property ProductCode() As String
        Get
            Return mProductID
        End Get
    End Property

    ''' <summary>
    ''' With no installed name, falls back to a label such as "Product " followed by the code.
    ''' </summary>
    Public ReadOnly Property ProductName() As String
        Get
            If (mProductName.Length = 0) Then
                Return "Product " & ProductCode
            Else
                Return mProductName
            End If
        End Get
    End Property

    Public ReadOnly Property ProductInstalled() As Boolean
        Get
            Return mProductName.Length > 0
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal list itself, so a caller who changes it changes this product's list.
    ''' </summary>
    Public ReadOnly Property InstalledFeatures() As List(Of String)
        Get
            Return featureCollection
        End Get
    End Property


    Public ReadOnly Property InstalledVersion() As String
        Get
            Return mInstalledVersion
        End Get
    End Property

    Public ReadOnly Property Patches() As List(Of String)
        Get
            Return patchCollection
        End Get
    End Property

    Public Function GetMSIProperty(ByVal propertyKey As String) As String
        Return MSIUtil.GetMSIProperty(ProductCode, propertyKey)
    End Function

    ''' <summary>
    ''' Enumerates by index from 0 until MSI reports NoMoreItems. Any other non-success result skips
    ''' that index and moves to the next. Fresh buffers are made each pass; 39 characters holds a
    ''' braced GUID plus its terminator.
    ''' </summary>
    Private Sub LoadPatches()
        Try
            patchCollection.Clear()
            Dim index As UInt32 = 0
            Dim patchCode As StringBuilder
            Dim result As MsiError
            Dim transforms As StringBuilder
            Dim transformsLength As UInt32 = 0

            Do
                transforms = New StringBuilder(1000)
                ' Reset each pass to the transforms buffer's capacity.
                transformsLength = CType(1000, UInt32)
                patchCode = New StringBuilder(39)

                result = MSIInterop.MsiEnumPatches(ProductCode, index, patchCode, transforms, transformsLength)
                If (result = MsiError.NoError) Then
                    log.Debug("Patch " & patchCode.ToString)
                    patchCollection.Add(patchCode.ToString)
                End If
                index += CType(1, UInt32)
            Loop While (result <> MsiError.NoMoreItems)
        Catch ex As Exception
            log.Error("Error while loading patches", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same index-until-NoMoreItems loop as LoadPatches, keeping only feature names and
    ''' discarding the install state.
    ''' </summary>
    Private Sub LoadFeatures()
        Try
            Dim index As UInt32 = 0
            Dim featureName As StringBuilder
            Dim result As MsiError
            Dim installState As StringBuilder
            featureCollection.Clear()

            Do
                featureName = New StringBuilder(1000)
                installState = New StringBuilder(1000)

                result = MSIInterop.MsiEnumFeatures(ProductCode, index, featureName, installState)
                If (result = MsiError.NoError) Then
                    log.Debug("Feature " & featureName.ToString)
                    featureCollection.Add(featureName.ToString)
                End If
                index += CType(1, UInt32)
            Loop While (result <> MsiError.NoMoreItems)
        Catch ex As Exception
            log.Error("Error while loading features", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every set writes the user registry key, even when the value has not changed.
    ''' </summary>
    Public Property LastUserUpdateCheck() As Nullable(Of DateTime)
        Get
            Return mUserLastUpdateCheck
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            mUserLastUpdateCheck = value
            SaveUserRegistryConfig()
        End Set
    End Property


    ''' <summary>
    ''' Returns early when unchanged, so no registry write happens.
    ''' </summary>
    Public Property UserUpdateInterval() As Integer
        Get
            Return mUserUpdateInterval
        End Get
        Set(ByVal value As Integer)
            If (mUserUpdateInterval = value) Then
                Return
            End If

            mUserUpdateInterval = value
            SaveUserRegistryConfig()
        End Set
    End Property

    ''' <summary>
    ''' Machine-wide counterpart of LastUserUpdateCheck; each set writes to HKLM.
    ''' </summary>
    Public Property LastSystemUpdateCheck() As Nullable(Of DateTime)
        Get
            Return mSystemLastUpdateCheck
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            mSystemLastUpdateCheck = value
            SaveSystemRegistryConfig()
        End Set
    End Property


    Public Property SystemUpdateInterval() As Integer
        Get
            Return mSystemUpdateInterval
        End Get
        Set(ByVal value As Integer)
            If (mSystemUpdateInterval = value) Then
                Return
            End If

            mSystemUpdateInterval = value
            SaveSystemRegistryConfig()
        End Set
    End Property

    Public ReadOnly Property Updates() As Dictionary(Of String, UpdateMessage)
        Get
            Return mUpdates
        End Get
    End Property

    ''' <summary>
    ''' Returns the existing message for the ID. If none exists, returns Nothing unless create is
    ''' True. In that case it builds a message bound to this product and registers it, so later
    ''' calls for that ID return the same instance.
    ''' </summary>
    Public Function GetUpdate(ByVal messageID As String, ByVal create As Boolean) As UpdateMessage
        If (Updates.ContainsKey(messageID)) Then
            Return Updates.Item(messageID)
        End If

        If (create = False) Then
            Return Nothing
        End If

        Dim u As New UpdateMessage(Me, messageID)

        Updates.Add(messageID, u)

        Return u
    End Function

    ''' <summary>
    ''' Reads HKCU first, then HKLM, under the same product path. A missing user key only logs and
    ''' moves on, while a missing machine key ends the method. An unparseable date is ignored and
    ''' leaves the field Nothing. Everything sits inside one Try, so an error in the user part skips
    ''' the machine part.
    ''' </summary>
    Private Sub LoadRegistryConfig()
        Try
            log.Debug("Reading registry config")

            Dim pKey As Microsoft.Win32.RegistryKey

            pKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\RenroTia\Update Manager\1\Products\" & ProductCode)

            Dim dateString As String
            If (pKey Is Nothing) Then
                log.Debug("User Registry key does not exist")
            Else
                Try
                    dateString = CStr(pKey.GetValue("LastUpdateCheck", ""))
                    If (dateString.Length > 0) Then
                        Try
                            mUserLastUpdateCheck = DateTime.Parse(dateString)
                        Catch ex As Exception
                        End Try
                    End If

                    ' A stored value that cannot convert to Integer throws here, and the outer
                    ' handler catches it.
                    mUserUpdateInterval = CType(pKey.GetValue("UpdateInterval", mUserUpdateInterval), Integer)
                Finally
                    pKey.Close()
                End Try
            End If

            pKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\Update Manager\1\Products\" & ProductCode)
            If (pKey Is Nothing) Then
                log.Debug("System Registry key does not exist")
                Return
            End If

            Try
                dateString = CStr(pKey.GetValue("LastUpdateCheck", ""))
                If (dateString.Length > 0) Then
                    Try
                        mSystemLastUpdateCheck = DateTime.Parse(dateString)
                    Catch ex As Exception
                    End Try
                End If

                mSystemUpdateInterval = CType(pKey.GetValue("UpdateInterval", mSystemUpdateInterval), Integer)
            Finally
                pKey.Close()
            End Try
        Catch ex As Exception
            log.Error("Registry load failed", ex)
        End Try
    End Sub


    ''' <summary>
    ''' CreateSubKey opens or creates the HKLM key. The date is written only when set, in
    ''' "yyyy-MM-dd HH:mm:ss", a form DateTime.Parse in LoadRegistryConfig reads back. On failure
    ''' only the message is logged, and the caller is not told.
    ''' </summary>
    Private Sub SaveSystemRegistryConfig()
        Try
            log.Debug("Saving system registry config")

            Dim pKey As Microsoft.Win32.RegistryKey

            pKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\RenroTia\Update Manager\1\Products\" & ProductCode)
            Try
                If (mSystemLastUpdateCheck.HasValue) Then
                    pKey.SetValue("LastUpdateCheck", mSystemLastUpdateCheck.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                End If
                pKey.SetValue("UpdateInterval", mSystemUpdateInterval)
            Finally
                pKey.Close()
            End Try
        Catch ex As Exception
            log.Error("Registry save failed")
        End Try
    End Sub

    ''' <summary>
    ''' Same as SaveSystemRegistryConfig but under HKCU, using the user check time and interval.
    ''' </summary>
    Private Sub SaveUserRegistryConfig()
        Try
            log.Debug("Saving user registry config")

            Dim pKey As Microsoft.Win32.RegistryKey


            pKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RenroTia\Update Manager\1\Products\" & ProductCode)
            Try
                If (mUserLastUpdateCheck.HasValue) Then
                    pKey.SetValue("LastUpdateCheck", mUserLastUpdateCheck.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                End If
                pKey.SetValue("UpdateInterval", mUserUpdateInterval)
            Finally
                pKey.Close()
            End Try
        Catch ex As Exception
            log.Error("Registry save failed")
        End Try
    End Sub

    ''' <summary>
    ''' Registry settings load first, so they apply even when status.xml is absent. With XmlResolver
    ''' set to Nothing, the document resolves no external resources. Only UpdateStatus children of
    ''' the root are read; the LastUpdateCheck element that SaveUserStatus writes is not used,
    ''' because the check time comes from the registry.
    ''' </summary>
    Private Sub LoadUserStatus()
        Dim pDoc As New XmlDocument
        pDoc.XmlResolver = Nothing
        Try
            LoadRegistryConfig()

            If (Not File.Exists(userStatusFileName)) Then
                log.Debug("User status file does not exist")
                Return
            End If

            pDoc.Load(userStatusFileName)

            Dim messageNodes As XmlNodeList
            messageNodes = pDoc.DocumentElement.SelectNodes("UpdateStatus")

            For Each messageNode As XmlElement In messageNodes
                LoadMessageNode(messageNode)
            Next
        Catch ex As Exception
            log.Error("Error loading config file " & userStatusFileName, ex)
        End Try
    End Sub

    ''' <summary>
    ''' GetAttribute gives an empty string for a missing messageID, so such nodes are skipped.
    ''' Boolean.Parse throws on a missing or non-boolean flag, which ends the loop in
    ''' LoadUserStatus; flags from nodes already processed are kept. Boolean.Parse accepts the
    ''' "True"/"False" text that SaveUserStatus writes.
    ''' </summary>
    Private Sub LoadMessageNode(ByVal messageNode As XmlElement)
        Dim condId As String = messageNode.GetAttribute("messageID")
        If (condId Is Nothing) Then
            Return
        End If

        If (condId.Length = 0) Then
            Return
        End If

        ' Creates the message if needed, so every ID in the file ends up in Updates.
        Dim cond As UpdateMessage = GetUpdate(condId, True)
        cond.Applied = Boolean.Parse(messageNode.GetAttribute("applied"))
        cond.Hidden = Boolean.Parse(messageNode.GetAttribute("hidden"))
        cond.Read = Boolean.Parse(messageNode.GetAttribute("read"))
    End Sub

    ''' <summary>
    ''' Rebuilds the whole document each time and overwrites the file. The document has a Product
    ''' root with a productID attribute, an optional LastUpdateCheck element holding the user value,
    ''' and one UpdateStatus element per message. Returns False after logging if anything fails.
    ''' </summary>
    Public Function SaveUserStatus() As Boolean
        Try
            Dim pDoc As New XmlDocument

            pDoc.AppendChild(pDoc.CreateElement("Product"))

            Dim productElement As XmlElement
            productElement = pDoc.DocumentElement

            xmlutilities.AddAttribute(productElement, "productID", ProductCode)

            If (LastUserUpdateCheck.HasValue) Then
                xmlutilities.AddElement(productElement, "LastUpdateCheck", LastUserUpdateCheck.Value.ToString("yyyy-MM-dd HH:mm:ss"))
            End If

            For Each pcurr As KeyValuePair(Of String, UpdateMessage) In Updates
                Dim condNode As XmlElement

                condNode = pDoc.CreateElement("UpdateStatus")

                xmlutilities.AddAttribute(condNode, "messageID", pcurr.Key)
                xmlutilities.AddAttribute(condNode, "applied", pcurr.Value.Applied.ToString)
                xmlutilities.AddAttribute(condNode, "read", pcurr.Value.Read.ToString)
                xmlutilities.AddAttribute(condNode, "hidden", pcurr.Value.Hidden.ToString)

                productElement.AppendChild(condNode)
            Next

            pDoc.Save(userStatusFileName)

            Return True
        Catch ex As Exception
            log.Error("Failed to save product " & ProductCode, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses the reply XML and wraps it in an UpdateSet tied to this product; parse errors reach
    ''' the caller.
    ''' </summary>
    Public Function LoadUpdatesFromXML(ByVal sourceXML As String) As UpdateSet
        Dim ir As WebService.InformationReply = WebService.InformationReply.FromXml(sourceXML)

        Return New UpdateSet(Me, ir)
    End Function

    ''' <summary>
    ''' Reads the whole file as text; I/O errors are not caught here and reach the caller.
    ''' </summary>
    Public Function LoadUpdatesFromFile(ByVal fileName As String) As UpdateSet
        Dim tr As IO.TextReader
        tr = IO.File.OpenText(fileName)

        Dim s As String = tr.ReadToEnd
        tr.Close()

        Return LoadUpdatesFromXML(s)
    End Function

    ''' <summary>
    ''' Returns Nothing both when there is no cache file and when it cannot be loaded, so Nothing
    ''' simply means no usable cache.
    ''' </summary>
    Public Function GetCachedUpdates() As UpdateSet
        Try
            log.Debug("GetCachedUpdates")
            If (Not IO.File.Exists(lastResultsFileName)) Then
                log.Debug("No last update file")
                Return Nothing
            End If

            Return LoadUpdatesFromFile(lastResultsFileName)
        Catch ex As Exception
            log.Error("GetCachedUpdates failed", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Overwrites updates.xml with the raw reply XML. When RawReply is Nothing, nothing is written
    ''' and any earlier cache stays. Errors, including updates being Nothing, are logged and not
    ''' raised.
    ''' </summary>
    Public Sub CacheUpdate(ByVal updates As UpdateSet)
        log.Debug("SaveLastUpdate")

        Try
            If (updates.RawReply Is Nothing) Then
                log.Info("Nothing to save")
                Return
            End If

            Using tw As IO.TextWriter = IO.File.CreateText(Me.lastResultsFileName)
                tw.Write(updates.RawReply.Xml)
            End Using

            log.Debug("Updates saved")
        Catch ex As Exception
            log.Error("Failed to save updates", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the check to the owning manager, passing this product.
    ''' </summary>
    Public Function GetUpdates(ByVal options As CheckOptions) As UpdateSet
        Return UpdateManager.GetUpdates(Me, options)
    End Function
End Class
End Namespace
