' Locates the installed update agent, a per-machine identifier and the products registered for
' updates, then checks a web service for updates to those products and caches the results.
' UpdateManager filters products by check interval and client type. For each product it builds an
' information request, encrypts it under a fresh session key and wraps the decrypted reply in an
' UpdateSet. UpdateMessage wraps one message from that reply and decides whether it applies to
' this machine, using installer data and an optional compiled script. MessageSorter orders
' messages for installation. Option Compare Text makes the = and <> string comparisons below
' case-insensitive.
Option Compare Text

Imports log4net
Imports System.Reflection
Imports System.Text

Namespace RenroTia.UpdateClient
''' <summary>
''' Entry point for update checks; the constructor must finish before any GetUpdates call, because
''' it fills the product dictionary that every lookup uses.
''' </summary>
Public Class UpdateManager
    Private ReadOnly log As ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    ''' <summary>
    ''' RSA public key used only to encrypt the random session key of each request; the reply is
    ''' decrypted with that same session key.
    ''' </summary>
    Private Const publicKey As String = "<RSAKeyValue><Modulus>2HwpESAUDlNkLfpFvlmqm0/E4LDoz1Cx1pytxy5HJhhxJy51D9TO8jfOtKMdMfciHrQINEHSYViFuA0oYsZ7Rayt4fMYoEImp2hCwJpIWqUfxdtJxZiIMFPlpAPTtwL1K8oykK2cxAutLQ8ZqA85F0AhVs4v4Iv/tfuMBHFrEgU=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
    ''' <summary>
    ''' Web service proxy shared by all requests from this instance; credentials are set on it just
    ''' before each call.
    ''' </summary>
    Private service As New UpdateService.updateservice
    ''' <summary>
    ''' Shared so every instance reports the same identifier; GetMachineID fills it on the first
    ''' construction.
    ''' </summary>
    Private Shared sMachineID As String = ""
    Private Shared mUpdateAgentName As String = ""

    ''' <summary>
    ''' The order matters: SetSharedData sets LoadNonInstalledProducts, which LoadRegisteredProducts
    ''' reads to filter products.
    ''' </summary>
    Public Sub New()
        SetSharedData()
        ' The folder paths are assigned before the products are loaded, so they already hold their
        ' values when each Product is constructed with this manager.
        userConfigPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenroTia\Update Manager\1\Products")
        globalConfigPath = IO.Path.Combine(Environment.ExpandEnvironmentVariables("%ALLUSERSPROFILE%"), "Application Data\RenroTia\Update Manager\1\Products")
        log.Debug("User data path: " & userConfigPath)
        log.Debug("Shared data path: " & globalConfigPath)
        LoadRegisteredProducts()
    End Sub

    ''' <summary>
    ''' Shared guard so the registry and config reads in SetSharedData run once per process, however
    ''' many managers are created.
    ''' </summary>
    Private Shared sharedDataSet As Boolean = False
    Private Shared LoadNonInstalledProducts As Boolean = False

    ''' <summary>
    ''' Runs once per process; a failure in either block is contained, so the agent name may stay
    ''' empty and the non-installed flag may stay False.
    ''' </summary>
    Private Sub SetSharedData()
        If sharedDataSet Then Return
        GetMachineID()
        Try
            Dim appInstallPath As String = IO.Path.Combine(Environment.ExpandEnvironmentVariables("%ProgramFiles%"), "RenroTia\Update Manager\1")
            ' The default under Program Files is used unless the machine-wide registry key has a
            ' Location value, which then replaces it.
            Dim locationReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\Update Manager\1")
            If Not (locationReg Is Nothing) Then
                appInstallPath = CType(locationReg.GetValue("Location", appInstallPath), String)
            End If
            log.Debug("Application location: " & appInstallPath)
            mUpdateAgentName = IO.Path.Combine(appInstallPath, "adupdateagent.exe")
            log.Debug("Agent name: " & mUpdateAgentName)
        Catch ex As Exception
            log.Error("Failed to read agent location", ex)
        End Try

        Try
            ' Only an appSettings value equal to "true" turns the flag on; under Option Compare
            ' Text, "TRUE" also matches, and a missing key leaves it False.
            Dim loadNonInstalled As String = Configuration.ConfigurationManager.AppSettings.Get("LoadNonInstalledProducts")
            If Not loadNonInstalled Is Nothing Then
                If loadNonInstalled = "true" Then
                    LoadNonInstalledProducts = True
                End If
            End If
        Catch ex As Exception
        End Try

        ' The flag is set only after both blocks, including when they failed and were swallowed.
        sharedDataSet = True
    End Sub

    Public ReadOnly Property UserDataFolder() As String
        Get
            Return userConfigPath
        End Get
    End Property

    Public ReadOnly Property SharedDataFolder() As String
        Get
            Return globalConfigPath
        End Get
    End Property

    ''' <summary>
    ''' A new GUID is made first as a fallback. If the registry holds no value, the GUID is stored
    ''' there. If a value exists, it replaces the GUID. If registry access throws, the unstored GUID
    ''' stays, so the identifier then lasts only for this process.
    ''' </summary>
    Sub GetMachineID()
        ' Format "N" gives 32 hex digits with no hyphens, turned to upper case here.
        sMachineID = Guid.NewGuid().ToString("N").ToUpper()
        Try
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\RenroTia\Update Manager", Microsoft.Win32.RegistryKeyPermissionCheck.Default)
            Dim val As String = reg.GetValue("MachineID")
            If val Is Nothing Then
                reg.SetValue("MachineID", sMachineID)
            Else
                sMachineID = val
            End If
        Catch ex As Exception
        End Try
    End Sub

    Shared ReadOnly Property MachineID() As String
        Get
            Return sMachineID
        End Get
    End Property

    Public Shared ReadOnly Property UpdateAgentName() As String
        Get
            Return mUpdateAgentName
        End Get
    End Property

    Private userConfigPath As String = ""
    Private globalConfigPath As String = ""

    ''' <summary>
    ''' Keys are product codes, compared ignoring case, so GetProduct finds "ABC" when asked for
    ''' "abc".
    ''' </summary>
    Private mProducts As New Generic.Dictionary(Of String, Product)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Each subkey name under the registered products key is turned into a Product. Products that
    ''' are not installed are skipped unless LoadNonInstalledProducts is set.
    ''' </summary>
    Private Sub LoadRegisteredProducts()
        Try
            log.Debug("Loading registered products")
            Dim k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\Update Manager\Registered Products", False)
            If k Is Nothing Then
                log.Debug("No products registered")
            Else
                Dim subKeyName As String
                Dim P As Product
                For Each subKeyName In k.GetSubKeyNames
                    log.Debug("Loading product " & subKeyName)
                    P = New Product(Me, subKeyName)
                    If P.ProductInstalled OrElse LoadNonInstalledProducts Then
                        ' Add throws on a duplicate product code; the outer Catch then logs the
                        ' error, and the remaining subkeys are not loaded.
                        mProducts.Add(P.ProductCode, P)
                    Else
                        ' Ignore products that are not installed and do not need to be loaded
                        ' even if they should be installed
                        log.Debug("Product is not installed; ignoring")
                    End If
                Next
            End If
        Catch ex As Exception
            log.Error("Failed to load registered products", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown product instead of throwing; callers test for Nothing.
    ''' </summary>
    Public Function GetProduct(ByVal productID As String) As Product
        If mProducts.ContainsKey(productID) Then
            Return mProducts(productID)
        Else
            Return Nothing
        End If
    End Function

    Public ReadOnly Property Products() As Generic.Dictionary(Of String, Product)
        Get
            Return mProducts
        End Get
    End Property

    ''' <summary>
    ''' Unlike GetProduct, an unknown product here throws ArgumentException; parsing is left to the
    ''' Product.
    ''' </summary>
    Public Function LoadUpdatesFromXML(ByVal productID As String, ByVal sourceXML As String) As UpdateSet
        Dim P As Product = GetProduct(productID)
        If P Is Nothing Then
            log.Warn("Product " & productID & " is not registered")
            Throw New ArgumentException("Product is not registered for updates")
        Else
            Dim U = P.LoadUpdatesFromXML(sourceXML)
            Return U
        End If
    End Function

    Public Function LoadUpdatesFromFile(ByVal productID As String, ByVal filename As String) As UpdateSet
        Dim P As Product = GetProduct(productID)
        If P Is Nothing Then
            log.Warn("Product " & productID & " is not registered")
            Throw New ArgumentException("Product is not registered for updates")
        Else
            Dim U = P.LoadUpdatesFromFile(filename)
            Return U
        End If
    End Function

    ''' <summary>
    ''' Falls back to an empty string if the version info cannot be read; the result is sent as the
    ''' UpdateClientVersion property.
    ''' </summary>
    Private Function GetFileVersion() As String
        Try
            Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location)
            If fvi Is Nothing Then
                Return ""
            Else
                Return fvi.FileVersion
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sends one encrypted request for a product and decodes the reply. It returns Nothing when the
    ''' product is unknown, or not installed while non-installed loading is off. A failed service
    ''' call yields an UpdateSet that carries the error message. Any other failure is logged and
    ''' rethrown.
    ''' </summary>
    Public Function GetUpdates(ByVal request As WebService.InformationRequest, ByVal options As CheckOptions) As UpdateSet
        Dim infoReply As WebService.InformationReply
        Dim doc As New Xml.XmlDocument

        Try
            log.Info("GetUpdates for product " & request.productID)

            Dim product As Product = GetProduct(request.productID)

            If product Is Nothing Then
                log.Warn("Product is not registered")
                Return Nothing
            End If

            If (Not LoadNonInstalledProducts) AndAlso (Not product.ProductInstalled) Then
                log.Warn("Product is not installed")
                Return Nothing
            End If

            ' Properties are appended to the caller's request object, so reusing one request for a
            ' second call would send duplicate properties.
            Dim property1 As New WebService.InformationRequestProperty
            property1.name = "UpdateClientVersion"
            property1.Value = GetFileVersion()
            request.Property.Add(property1)


            ' The test password is sent only when it is not empty.
            If TestPassword.Length > 0 Then
                Dim testProperty As New WebService.InformationRequestProperty
                testProperty.name = "TestPassword"
                testProperty.Value = TestPassword
                request.Property.Add(testProperty)
                log.Info("Test password set")
            End If


            ' The installed version, patch IDs and feature IDs are taken from the product so the
            ' server can tell what is already present.
            request.installedVersion = product.InstalledVersion

            Dim sKey As String

            For Each sKey In product.Patches
                Dim ip As New WebService.InformationRequestInstalledPatch
                ip.patchID = sKey
                request.InstalledPatch.Add(ip)
            Next
            For Each sKey In product.InstalledFeatures
                Dim IF1 As New WebService.InformationRequestInstalledFeature
                IF1.featureID = sKey
                request.InstalledFeature.Add(IF1)
            Next

            ' Uses the shared machine ID that GetMachineID set in the constructor.
            request.machineID = MachineID

            service.Credentials = System.Net.CredentialCache.DefaultCredentials

            Dim rngCsp As New System.Security.Cryptography.RNGCryptoServiceProvider

            ' Dim secretKey(15) gives 16 bytes, filled from the cryptographic random generator, so
            ' each call has a new session key.
            Dim secretKey(15) As Byte
            rngCsp.GetBytes(secretKey)
            ' The session key goes to the server encrypted with the embedded RSA public key. The
            ' request XML is encrypted with the session key itself, and the reply is decrypted
            ' with the same key.
            Dim encryptedKey As String = encryption.RSAEncrypt(secretKey, publicKey)
            Dim encryptedRequestXml As String = encryption.DESEncryptString(request.Xml, secretKey)
            log.Info("Requesting updates from server " & service.Url.ToString())
            Dim encryptedReply As String
            ' Only the service call gets its own handler: a network or server failure becomes an
            ' UpdateSet with the exception message instead of an exception.
            Try
                encryptedReply = service.GetUpdates("1.0", encryptedKey, encryptedRequestXml)
            Catch ex As Exception
                log.Error("Error returned from web service", ex)
                Return New UpdateSet(product, ex.Message)
            End Try
            Dim replyXML As String = encryption.DESDecryptString(encryptedReply, secretKey)

            infoReply = WebService.InformationReply.FromXml(replyXML)

            ' The last-check time is recorded only after the reply decrypted and parsed, and only
            ' for the client type that asked; GetUpdates(Product, ...) reads it to space out
            ' checks.
            Select Case options.ClientType
                Case CheckOptions.ClientTypeEnum.User
                    product.LastUserUpdateCheck = Date.Now
                Case CheckOptions.ClientTypeEnum.System
                    product.LastSystemUpdateCheck = Date.Now
            End Select

            Return New UpdateSet(product, infoReply)

        Catch ex As Exception
            ' The failure is logged and rethrown; the Product overload catches it and returns
            ' Nothing.
            log.Error("GetUpdates failed", ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' A single try wraps the whole loop, so a failure saving one product skips the products after
    ''' it.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            For Each P As KeyValuePair(Of String, Product) In Products
                P.Value.SaveUserStatus()
            Next
        Catch ex As Exception
            log.Error("Failed to save settings", ex)
        End Try
    End Sub


    ''' <summary>
    ''' An empty selection list means every loaded product is checked.
    ''' </summary>
    Public Function GetUpdates(ByVal options As CheckOptions) As Generic.List(Of UpdateSet)
        Return GetUpdates(New Generic.List(Of String), options)
    End Function

    Public Function GetUpdates(ByVal productCode As String, ByVal options As CheckOptions) As Generic.List(Of UpdateSet)
        Dim selectedProducts As New Generic.List(Of String)
        selectedProducts.Add(productCode)
        Return GetUpdates(selectedProducts, options)
    End Function

    ''' <summary>
    ''' Each product that is selected, or every product when the list is empty, is checked in turn.
    ''' Failures return whatever was gathered so far and do not throw.
    ''' </summary>
    Public Function GetUpdates(ByVal selectedProducts As Generic.List(Of String), ByVal options As CheckOptions) As Generic.List(Of UpdateSet)
        Dim updates As New Generic.List(Of UpdateSet)
        Try
            log.Debug("GetUpdates")
            For Each P As KeyValuePair(Of String, Product) In Products
                ' Product codes are matched ignoring case, in line with the dictionary keys.
                If (selectedProducts.Count = 0) OrElse (selectedProducts.Contains(P.Value.ProductCode, StringComparer.OrdinalIgnoreCase)) Then
                    log.Debug("Processing product " & P.Value.ProductCode)
                    Dim us As UpdateSet = GetUpdates(P.Value, options)
                    ' A Nothing result (check skipped, disabled or failed) falls back to the
                    ' product's cache only when UseCached is set; products with neither result are
                    ' left out.
                    If (us Is Nothing) AndAlso (options.UseCached) Then
                        log.Debug("Using cached updates for " & P.Value.ProductCode)
                        us = P.Value.GetCachedUpdates
                    End If
                    If us Is Nothing Then
                        log.Debug("No updates for product")
                    Else
                        updates.Add(us)
                    End If
                Else
                    log.Debug("Skipping product " & P.Value.ProductCode)
                End If
            Next
            Return updates
        Catch ex As Exception
            log.Error("GetUpdates failed", ex)
            Return updates
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a check is due, then delegates to the request overload. It returns Nothing
    ''' when the check is skipped or any error occurs, and caches the result when asked.
    ''' </summary>
    Public Function GetUpdates(ByVal product As Product, ByVal options As CheckOptions) As UpdateSet
        Try
            Dim ir As New WebService.InformationRequest
            Dim cansend As Boolean = False

            Dim checkInterval As Integer
            Dim lastCheck As Date?

            ' For user clients a system interval of 0 overrides the user's own interval, so an
            ' administrator can turn off automatic checks for all users.
            If options.ClientType = CheckOptions.ClientTypeEnum.User Then
                lastCheck = product.LastUserUpdateCheck
                If product.SystemUpdateInterval = 0 Then
                    log.Info("Automatic checking disabled system-wide for product")
                    checkInterval = 0
                Else
                    checkInterval = product.UserUpdateInterval

                End If
            Else
                checkInterval = product.SystemUpdateInterval
                lastCheck = product.LastSystemUpdateCheck
            End If

            ' An interval of 0 means automatic checking is off; ForceCheck bypasses this and the
            ' timing tests below.
            If (Not options.ForceCheck) AndAlso (checkInterval = 0) Then
                log.Info("Automatic checking disabled for product")
                Return Nothing
            End If

            ' With no recorded last check the product is always checked.
            If (Not options.ForceCheck) AndAlso lastCheck.HasValue Then

                log.Debug("Last update check was " & lastCheck.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                log.Debug("Check interval is " & checkInterval)

                ' Example: last check 3.5 days ago with a 7-day interval gives d = 3.5, which
                ' passes the first test but is below 7, so Nothing is returned. At d = 8 the check
                ' goes ahead.
                Dim d As Double = Date.Now.Subtract(lastCheck.Value).TotalDays
                ' At most one automatic check per day, whatever the interval; an interval of 1
                ' then needs d of at least 1.
                If d < 1 Then
                    log.Debug("less than one day since last check; not checking updates")
                    Return Nothing
                End If

                If d < checkInterval Then
                    log.Debug("Not checking for updates")
                    Return Nothing
                End If
            End If

            ir.productID = product.ProductCode
            ' A service failure returns a non-Nothing UpdateSet carrying the error, so it also
            ' reaches the logging and caching below.
            Dim us As UpdateSet = GetUpdates(ir, options)

            If us Is Nothing Then
                log.Error("No updates returned")
                Return Nothing
            Else
                log.Debug("Found " & us.Updates.Count & " updates")
                If options.CacheResults Then
                    log.Debug("Caching results")
                    product.CacheUpdate(us)
                End If
                Return us
            End If
        Catch ex As Exception
            ' Any exception, including one rethrown by the request overload, ends here as Nothing,
            ' so the list overload falls back to the cache when UseCached is set.
            log.Error("Error getting updates for product " & product.ProductCode)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same product filter as the list overload of GetUpdates, but reads only each product's cache,
    ''' with no network request and no interval checks.
    ''' </summary>
    Public Function GetCachedUpdates(ByVal selectedProducts As Generic.List(Of String)) As Generic.List(Of UpdateSet)
        Dim updates As New Generic.List(Of UpdateSet)
        Try
            log.Debug("GetMostRecentUpdates")
            For Each P As KeyValuePair(Of String, Product) In Products
                If (selectedProducts.Count = 0) OrElse (selectedProducts.Contains(P.Value.ProductCode, StringComparer.OrdinalIgnoreCase)) Then
                    log.Debug("Processing product " & P.Value.ProductCode)
                    Dim us As UpdateSet = P.Value.GetCachedUpdates
                    If Not us Is Nothing Then updates.Add(us)
                Else
                    log.Debug("Skipping product " & P.Value.ProductCode)
                End If
            Next
            Return updates
        Catch ex As Exception
            log.Error("GetMostRecentUpdates failed", ex)
            Return updates
        End Try
    End Function

    ''' <summary>
    ''' When not empty, sent with every request as the TestPassword property.
    ''' </summary>
    Public TestPassword As String = ""

End Class

''' <summary>
''' Options for one check run; the defaults describe a user client that neither caches, falls back
''' to the cache nor forces a check.
''' </summary>
Public Class CheckOptions
    ''' <summary>
    ''' When True, each fresh result is stored on its product through CacheUpdate.
    ''' </summary>
    Public CacheResults As Boolean = False
    ''' <summary>
    ''' When True, a product with no fresh result uses its cached UpdateSet instead.
    ''' </summary>
    Public UseCached As Boolean = False
    ''' <summary>
    ''' When True, the interval and once-per-day limits are skipped.
    ''' </summary>
    Public ForceCheck As Boolean = False
    ''' <summary>
    ''' Chooses which interval and which last-check timestamp apply.
    ''' </summary>
    Public ClientType As ClientTypeEnum = ClientTypeEnum.User
    Public Enum ClientTypeEnum
        User
        System
    End Enum
End Class

''' <summary>
''' Wraps one server message, or only a message ID when built with the string constructor, with
''' local state such as status, hidden, read and applied flags, and a local file name.
''' </summary>
Public Class UpdateMessage
    Private ReadOnly log As ILog = LogManager.GetLogger(MethodBase.GetCurrentMethod.DeclaringType)

    Private mHidden As Boolean = False
    Private mApplied As Boolean = False
    Private mRead As Boolean = False
    Private mMessage As WebService.Message = Nothing
    Private mLocalFileName As String = ""
    Private mUpdateStatusMessage As String = ""
    ''' <summary>
    ''' New instances start with RestartRequired until a caller sets another status.
    ''' </summary>
    Private mStatus As StatusEnum = StatusEnum.RestartRequired
    Private mMessageID As String = ""
    Private mProduct As Product

    ''' <summary>
    ''' Sentinel install order for messages that specify none; MessageSorter treats it as "no order"
    ''' and sorts such messages last.
    ''' </summary>
    Public Const UnspecifiedSequence As Long = 999999999L

    ''' <summary>
    ''' Returns the value of the first parameter with a matching name, compared ignoring case under
    ''' Option Compare Text, or the default when there is none; it assumes Message is set.
    ''' </summary>
    Public Function GetParameter(ByVal name As String, Optional ByVal defaultValue As String = "") As String
        For Each p As WebService.MessageParameter In Message.parameters
            If p.name = name Then
                Return p.Value
            End If
        Next
        Return defaultValue
    End Function

    Public ReadOnly Property Product() As Product
        Get
            Return mProduct
        End Get
    End Property

    ''' <summary>
    ''' Messages built from an ID alone have no Message, so the stored ID is returned instead.
    ''' </summary>
    Public ReadOnly Property MessageID() As String
        Get
            If Not mMessage Is Nothing Then
                Return mMessage.messageID
            Else
                Return mMessageID
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when a message exists and it has a download URL.
    ''' </summary>
    Public ReadOnly Property Downloadable() As Boolean
        Get
            If mMessage Is Nothing Then
                Return False
            ElseIf mMessage.downloadURL Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property

    Public Property UpdateStatusMessage() As String
        Get
            Return mUpdateStatusMessage
        End Get
        Set(ByVal Value As String)
            mUpdateStatusMessage = Value
        End Set
    End Property

    Public Property LocalFileName() As String
        Get
            Return mLocalFileName
        End Get
        Set(ByVal Value As String)
            mLocalFileName = Value
        End Set
    End Property

    Public Enum StatusEnum
        Unknown
        DoesNotApply
        Available
        Downloaded
        DownloadFailed
        DownloadCanceled
        Installed
        InstallFailed
        InstallCanceled
        RestartRequired
    End Enum

    Public Property Status() As StatusEnum
        Get
            Return mStatus
        End Get
        Set(ByVal Value As StatusEnum)
            mStatus = Value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return mHidden
        End Get
        Set(ByVal Value As Boolean)
            mHidden = Value
        End Set
    End Property

    Public Property Applied() As Boolean
        Get
            Return mApplied
        End Get
        Set(ByVal Value As Boolean)
            mApplied = Value
        End Set
    End Property

    Public Property Read() As Boolean
        Get
            Return mRead
        End Get
        Set(ByVal Value As Boolean)
            mRead = Value
        End Set
    End Property

    Public Property Message() As WebService.Message
        Get
            Return mMessage
        End Get
        Set(ByVal Value As WebService.Message)
            mMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Used when the message comes from a server reply; MessageID then reads the ID from the
    ''' message.
    ''' </summary>
    Friend Sub New(ByVal aProduct As Product, ByVal src As WebService.Message)
        mProduct = aProduct
        Message = src
    End Sub

    ''' <summary>
    ''' Used when only the ID is known; Message stays Nothing, so UpdateApplies and
    ''' IsUpdateInstalled return False.
    ''' </summary>
    Friend Sub New(ByVal aproduct As Product, ByVal theMessageID As String)
        mProduct = aproduct
        mMessageID = theMessageID
    End Sub

    ''' <summary>
    ''' The tests run in order and the first failure returns False: the target product must be
    ''' installed, the update patch must not be present yet, the required patch and feature must be
    ''' installed, and any condition script must return True.
    ''' </summary>
    Public Function UpdateApplies() As Boolean
        If Message Is Nothing Then Return False

        ' Installer data for the target product; Nothing means it is not installed, so the update
        ' cannot apply.
        Dim info As WindowsInstaller.ProductInformation = WindowsInstaller.MSIUtil.GetProductInformation(message.appliesToProduct)
        If info Is Nothing Then
            Return False
        End If

        ' An update delivered as a patch that is already on the product is treated as not
        ' applicable.
        If (Message.updatePatchID) IsNot Nothing AndAlso (Message.updatePatchID.Length > 0) AndAlso (info.Patches.Contains(Message.updatePatchID)) Then
            ' Patch is already applied
            log.Debug("Patch " & Message.updatePatchID & " is already applied")
            Return False
        End If

        ' Empty or missing patch and feature requirements are skipped rather than failing.
        If Message.appliesToPatch IsNot Nothing AndAlso Message.AppliesToPatch.Length > 0 AndAlso Not info.Patches.Contains(Message.AppliesToPatch) Then
            log.Debug("Target patch not installed: " & Message.AppliesToPatch)
            Return False
        End If

        If Message.appliesToFeature IsNot Nothing AndAlso Message.appliesToFeature.Length > 0 AndAlso Not info.InstalledFeatures.Contains(Message.appliesToFeature) Then
            log.Debug("Target feature not installed: " & Message.appliesToFeature)
            Return False
        End If

        ' A condition script, even an empty one, is compiled and run; compilation errors count as
        ' "does not apply".
        If Message.conditionScript IsNot Nothing Then
            If Not TestScriptCondition() Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compiles the message's script as VB in memory and calls the first public method named
    ''' TestCondition it finds, passing this message. Every failure, from compiling to a missing
    ''' method to an exception, gives False.
    ''' </summary>
    Private Function TestScriptCondition() As Boolean

        Dim s As New StringBuilder(Message.conditionScript)

        Dim code As New List(Of String)

        Dim params As New System.CodeDom.Compiler.CompilerParameters
        Dim results As System.CodeDom.Compiler.CompilerResults = Nothing

        Try
            ' The script always references this assembly so it can use UpdateMessage and related
            ' types.
            params.ReferencedAssemblies.Add(Assembly.GetExecutingAssembly().Location)

            ' Each line of the form "reference Name" adds an assembly. For example, "reference
            ' System.Xml.dll" captures "System.Xml.dll" and the line text is then removed so the
            ' compiler never sees it.
            Dim rx As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(s.ToString(), "^\s*reference\s+(.+\S)\s*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim m As Text.RegularExpressions.Match
            For Each m In rx
                ' This assembly is already referenced by location above, so its file name is not
                ' added again; the comparison ignores case.
                If m.Groups(1).Value <> "RenroTia.UpdateClient.dll" Then
                    params.ReferencedAssemblies.Add(m.Groups(1).Value)
                End If
                ' Replace removes every occurrence of the matched text and leaves the line break
                ' behind.
                s.Replace(m.Value, "")
            Next

            code.Add(s.ToString)

            Dim code_provider As New Microsoft.VisualBasic.VBCodeProvider

            params.GenerateExecutable = False
            ' In-memory output means no assembly file is written, and the result is read through
            ' CompiledAssembly.
            params.GenerateInMemory = True
            params.IncludeDebugInformation = False
            params.WarningLevel = 3
            params.TreatWarningsAsErrors = False

            log.Debug("Compiling script")

            results = code_provider.CompileAssemblyFromSource(params, code.ToArray)

            ' Errors are logged as Info, each with its number, line and column, before the script
            ' is rejected.
            If results.Errors.HasErrors Then
                log.Error("Script has errors")
                For Each er As System.CodeDom.Compiler.CompilerError In results.Errors
                    log.Info("Script compilation error: " & er.ErrorText & " (" & er.ErrorNumber & ") (Line " & er.Line & ", Column " & er.Column & ")")
                Next
                Return False
            End If

            Dim mi As MethodInfo = Nothing

            Dim asm As Assembly = results.CompiledAssembly
            Dim t As Type
            ' GetMethod by name finds only public methods; one with overloads throws an ambiguity
            ' exception, which is swallowed so the search moves on to the next type.
            For Each t In asm.GetTypes
                Try
                    mi = t.GetMethod("TestCondition")
                Catch ex As Exception
                End Try
                If Not mi Is Nothing Then Exit For
            Next

            If mi Is Nothing Then
                log.Error("TestCondition method not found in script")
                Return False
            End If

            Dim result As Boolean
            Try
                ' Invoke has no target object, so TestCondition must be Shared and accept one
                ' UpdateMessage; its return value is converted to Boolean, and a failed conversion
                ' or a thrown exception falls to a Catch and gives False.
                result = mi.Invoke(Nothing, {Me})
            Catch ex As Exception
                log.Error("Script threw exception", ex)
                Return False
            End Try

            log.Debug("Result from script: " & result.ToString)

            Return result

        Catch ex As Exception
            log.Error("Condition script evaluation failed", ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True only when the message names an update product that the installer reports. If a patch ID
    ''' is also given, that patch must be on that product. Otherwise the answer is False.
    ''' </summary>
    Public Function IsUpdateInstalled() As Boolean
        If Message Is Nothing Then Return False

        Dim info As WindowsInstaller.ProductInformation

        If message.updateProductID IsNot Nothing AndAlso message.updateProductID.Length > 0 Then
            info = WindowsInstaller.MSIUtil.GetProductInformation(message.updateProductID)

            If Message.updatePatchID IsNot Nothing AndAlso message.updatePatchID.Length > 0 Then
                If info IsNot Nothing Then
                    If info.Patches.Contains(message.updatePatchID) Then Return True
                End If
            Else
                If info IsNot Nothing Then
                    Return True
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Defaults to False when the server omitted the flag; the Specified companion field tells
    ''' omission apart from an explicit False.
    ''' </summary>
    Public ReadOnly Property InstallSeparately() As Boolean
        Get
            If Not message.installSeparatelySpecified Then Return False
            Return message.installSeparately
        End Get
    End Property

    ''' <summary>
    ''' Returns UnspecifiedSequence when the server sent no install order.
    ''' </summary>
    Public ReadOnly Property InstallOrder() As Integer
        Get
            If message.installOrderSpecified Then
                Return message.installOrder
            Else
                Return UnspecifiedSequence
            End If
        End Get
    End Property

    ''' <summary>
    ''' Orders messages for installation. Explicit install orders come first, in ascending order.
    ''' Then, for PriorityAndTimestamp, higher priority goes first, then the earlier timestamp, and
    ''' the message ID breaks remaining ties.
    ''' </summary>
    Public Class MessageSorter
        Implements  IComparer(Of UpdateMessage)

        Private itemSortOrder As SortOrderEnum

        Sub New(ByVal sortOrder As SortOrderEnum)
            itemSortOrder = sortOrder
        End Sub

        Public Function Compare(ByVal x As UpdateMessage, ByVal y As UpdateMessage) As Integer Implements IComparer(Of UpdateMessage).Compare

            Dim result As Integer

            ' Example: x order 2 and y unspecified gives -1. x order 3 and y order 1 gives a
            ' positive result. When both are unspecified, result stays 0 and the later keys
            ' decide.
            If x.InstallOrder <> UpdateMessage.UnspecifiedSequence Then
                If y.InstallOrder = UpdateMessage.UnspecifiedSequence Then
                    ' Put x before y, because x has an install order, and y does not
                    Return -1
                Else
                    result = x.InstallOrder.CompareTo(y.InstallOrder)
                End If
            ElseIf y.InstallOrder <> UpdateMessage.UnspecifiedSequence Then
                ' put y before x, because y has an install order, and x does not
                Return 1
            End If

            ' Reached with result 0 when both install orders are equal or both are unspecified.
            If result <> 0 Then Return result

            ' The install order compared again here is already known to be equal, so priority is
            ' what decides in this branch.
            If itemSortOrder = SortOrderEnum.PriorityAndTimestamp Then
                ' sort by install order first
                result = x.InstallOrder.CompareTo(y.InstallOrder)
                If result <> 0 Then Return result

                ' next, sort (roughly) by priority

                result = PriorityToInt(x.Message.priority).CompareTo(PriorityToInt(y.Message.priority))
                ' Example: x high (1) and y low (3) gives -1, so the high-priority message sorts
                ' first.
                If result <> 0 Then Return result
            End If

            ' then sort by timestamp

            result = x.Message.messageTimestamp.CompareTo(y.Message.messageTimestamp)
            ' Timestamps compare ascending, so older messages come first.
            If result <> 0 Then Return result

            ' if all else fails, sort by messageID

            Return x.MessageID.CompareTo(y.MessageID)

        End Function
        ''' <summary>
        ''' Maps priority to a rank where a lower number sorts earlier; a value not listed falls
        ''' through and returns the Integer default 0, ranking it with critical.
        ''' </summary>
        Private Function PriorityToInt(ByVal priority As WebService.MessagePriority) As Integer
            Select Case priority
                Case WebService.MessagePriority.critical
                    Return 0
                Case WebService.MessagePriority.high
                    Return 1
                Case WebService.MessagePriority.medium
                    Return 2
                Case WebService.MessagePriority.low
                    Return 3
            End Select
        End Function

        ''' <summary>
        ''' Timestamp skips the priority step and orders only by install order, timestamp and ID.
        ''' </summary>
        Public Enum SortOrderEnum
            PriorityAndTimestamp
            Timestamp
        End Enum

    End Class

End Class
End Namespace
