Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.IO
Imports System.Web.HttpUtility
Imports Scheduler
Imports HomeSeerAPI

''' <summary>
''' Keeps one license record per product in a shared dictionary keyed by lowercase name, stored
''' encrypted in LocalApplicationData\ZSeer\licenses.bin. GetLicense loads the dictionary lazily
''' through InitLicenses and RestoreLicenses, and an unreadable or missing file yields a default
''' unregistered "ZSeer3" record. DoRegisterInternet (server reply) and DoRegisterManual (offline
''' hex code) update or add a record and then call SaveLicenses. Trial state is computed from each
''' record's dateCreated and the 30-day length. GetRegistrationStatus also creates and saves a
''' record the first time an unknown name is queried.
''' </summary>
Public Class clsRegister



    <System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
    Public Const HS_LIC_FILE As String = "hs3"
    <System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
    Public Const HS_LIC_FILE_PRO As String = "hs3pro"
    <System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
    Public Const HSPHONE_LIC_FILE As String = "hsphone"


    ''' <summary>
    ''' Keys are lowercase license names. The dictionary stays Nothing until the first GetLicense
    ''' call, and RestoreLicenses replaces it as a whole.
    ''' </summary>
    Private Shared allLicenses As Dictionary(Of String, license)

    Private Shared LicFileLocObj As New Object


    ''' <summary>
    ''' DoRegisterInternet fills this with a message on its failure paths. Nothing here clears it,
    ''' so a message from an earlier failure can remain after a later success.
    ''' </summary>
    Friend Shared LastErrorString As String = ""
    ''' <summary>
    ''' GetRegistrationStatus and DaysLeftOnTrial both count this many days from
    ''' license.dateCreated.
    ''' </summary>
    Private Shared defautlTrialLengthDays As Integer = 30

    ' Key components
    Friend Shared s1 As String = "KEY_PART_1"
    ''' <summary>
    ''' The nine parts are joined s1 through s9, in that order, to form the key that encrypts and
    ''' decrypts licenses.bin. Changing any part makes an existing file undecryptable, so
    ''' RestoreLicenses falls back to a fresh default record.
    ''' </summary>
    Friend Shared s2 As String = "KEY_PART_2"
    Friend Shared s3 As String = "KEY_PART_3"
    Friend Shared s4 As String = "KEY_PART_4"
    Friend Shared s5 As String = "KEY_PART_5"
    Friend Shared s6 As String = "KEY_PART_6"
    Friend Shared s7 As String = "KEY_PART_7"
    Friend Shared s8 As String = "KEY_PART_8"
    Friend Shared s9 As String = "KEY_PART_9"

    Friend Enum EXPIREMODE As Integer
        NONE = 1
        DEMO = 2
        PERIODIC = 3
        SHAREWARE = 4
        EXECUTIONCOUNT = 5
    End Enum

    Friend Enum OperationStatusValue As Integer
        OPER_OK = 1
        OPER_FAIL = 2
        OPER_BAD_LIC_FILE = 3
        OPER_WRONG_LIC_FILE = 4

    End Enum
    Friend Enum license_type_values As Integer
        LIC_TYPE_PLUGIN_OR_HS = 0
        LIC_TYPE_SCRIPT = 1
    End Enum

    Private Enum USERNUMBER As Integer
        NOT_USED = 1
        REGISTERED_COMPUTER_ID = 2
        LICENSEID = 3
        BIT_FLAGS = 4
        SESSIONCODE = 5
    End Enum

    Private Enum USERNUMBER_OLD As Integer
        ALIAS_FILE_SUFFIX = 1
        LICENSE_TYPE = 2
        LICENSEID = 3
        BIT_FLAGS = 4
        SESSIONCODE = 5
    End Enum

    Private Enum USERSTRING As Integer
        AUTHOR = 2
        PASSWORD = 7
    End Enum
    ''' <summary>
    ''' Set on the "hs3" record from the product strings "HS3 STD", "HS3 PRO" and "HS3 ZEE".
    ''' GetHSEdition reports HS3PRO when no such record exists.
    ''' </summary>
    <System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
    Public Enum editions As Integer
        HS3STANDARD = 1
        HS3PRO = 2
        HS3BASIC = 3
        HS3ZEE = 4
    End Enum
    Public Enum hardwareType
        WINDOWS_SW = 1
        WINDOWS_HOMETROLLER = 2
        LINUX_SW = 3
        LINUX_HOMETROLLER = 4
    End Enum
    ''' <summary>
    ''' Compared with the third pipe-separated field of a successful server reply. 28 marks the
    ''' record registered, 29 restarts its trial clock, and any other value changes neither.
    ''' </summary>
    Public Enum lic_types
        NORMAL = 28
        TRIAL = 29
    End Enum


    ''' <summary>
    ''' One record per product, persisted as part of the serialized dictionary. Field changes must
    ''' therefore stay readable by util.DeSerializeObject for files already on disk.
    ''' </summary>
    <System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
    <Serializable> _
    Public Class license
        Public licenseName As String = ""
        ''' <summary>
        ''' The trial window starts here. A new record starts its 30 days when it is created, and a
        ''' TRIAL server reply moves the start to the moment of registration.
        ''' </summary>
        Public dateCreated As Date = Now
        ''' <summary>
        ''' Assigned from strings through implicit conversion. A non-numeric ID therefore throws
        ''' InvalidCastException at the assignment.
        ''' </summary>
        Public licenseID As Integer
        Public licensePassword As String = ""
        Public registered As Boolean
        Public edition As editions = editions.HS3STANDARD
        Public productName As String = ""
        Public isUserInfoRegistered As Boolean

    End Class

    ''' <summary>
    ''' Writes the whole dictionary in one go. Errors are only logged through util.WriteMon, so
    ''' callers cannot tell that a save failed.
    ''' </summary>
    Private Shared Sub SaveLicenses()
        Try
            ' The folder must exist first because File.WriteAllText does not create missing
            ' directories.
            If (Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ZSeer") = False) Then
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ZSeer")
            End If
            Dim FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ZSeer\licenses.bin"

            Dim allLic As String = ""

            util.SerializeObject(allLicenses, allLic)

            ' Must use the same key and the same empty extra arguments as the DecryptData call in
            ' RestoreLicenses, or the file cannot be read back.
            Dim encAllLic = CryptoAPI.EncryptData(allLic, s1 & s2 & s3 & s4 & s5 & s6 & s7 & s8 & s9, "", "")

            ' Overwrites the previous file completely rather than appending to it.
            File.WriteAllText(FilePath, encAllLic)


        Catch ex As Exception
            util.WriteMon("Error", "Saving licenses: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the dictionary from licenses.bin. If that fails, it creates and saves a default
    ''' unregistered "ZSeer3" record dated now.
    ''' </summary>
    Shared Sub RestoreLicenses()
        Dim bCreate As Boolean
        Try

            Dim FilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\ZSeer\licenses.bin"

            allLicenses = New Dictionary(Of String, license)
            Dim encAllLic As String = CryptoAPI.DecryptData(File.ReadAllText(FilePath), s1 & s2 & s3 & s4 & s5 & s6 & s7 & s8 & s9, "", "")
            util.DeSerializeObject(encAllLic, allLicenses)


        Catch ex As Exception
            ' A missing file on first run, a failed decryption and bad content all end up here,
            ' which leads to the default record below.
            allLicenses = Nothing
        End Try

        If (allLicenses Is Nothing) Then bCreate = True

        If (bCreate = True) Then
            allLicenses = New Dictionary(Of String, license)

            Dim ZSLic As New license
            ' The string converts implicitly to the Integer 0.
            ZSLic.licenseID = "00000"
            ZSLic.licenseName = "ZSeer3"
            ZSLic.productName = ""
            ZSLic.licensePassword = ""
            ZSLic.registered = False
            ZSLic.dateCreated = Now

            Try
                ' The key is lowercase because GetLicense looks up licenseName.ToLower, so the
                ' default argument "ZSeer3" finds this entry.
                allLicenses.Add("zseer3", ZSLic)
            Catch ex As Exception

            End Try
            ' Saved at once, so the trial counts its days from the first start.
            SaveLicenses()

        End If
    End Sub

    ''' <summary>
    ''' GetLicense calls this whenever the dictionary is still Nothing.
    ''' </summary>
    Shared Sub InitLicenses()
        RestoreLicenses()
    End Sub


    ''' <summary>
    ''' Returns "" when no record exists for licName.
    ''' </summary>
    Friend Shared ReadOnly Property GetRegPassword(licName As String) As String
        Get
            Dim lic = GetLicense(licName)
            If (lic Is Nothing) Then
                Return ""
            End If
            Return lic.licensePassword
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 both for a missing record and for the default record created by RestoreLicenses.
    ''' </summary>
    Friend Shared ReadOnly Property GetLicenseID(Optional ByVal licName As String = "ZSeer3") As Integer
        Get
            Dim lic = GetLicense(licName)
            If (lic Is Nothing) Then
                Return 0
            End If
            Return lic.licenseID
        End Get
    End Property


    ''' <summary>
    ''' Returns 0 on success, 100 for an unknown HS3 product, 300 for a rejected upgrade, 500 or 501
    ''' for transport or parse failures, and 502 when an error reply lacks its code field.
    ''' </summary>
    Friend Shared Function DoRegisterInternet(ByVal licName As String, ByVal klic As String, ByVal kpw As String, ByVal plugver As String, ByVal upgradelic As String, ByVal upgradepass As String) As Integer

        Try
            Dim wr As New hswebrequest
            Dim data As String
            Dim response As String
            Dim lic_type As Integer

            Dim HSEdition As String = ""

            ' Form-encoded POST body. Each value is URL-encoded, and licName is sent as HS3ID.
            data = "ZSeerver=" & "0.0.0.0" & "&LicenseID=" & UrlEncode(klic) & "&CustomerPW=" & UrlEncode(kpw) & "&Version=" & UrlEncode(plugver) & "&HS3ID=" & UrlEncode(licName)
            data = data & "&UpgradeLicenseID=" & UrlEncode(upgradelic) & "&UpgradePassword=" & UrlEncode(upgradepass)
            response = wr.URLAction(My.Settings.RegisterUrl, "POST", data, "", True)

            ' A Nothing reply gives 501. Any reply containing "server error", in any letter case,
            ' gives 500 with the reply kept as the message.
            If (response Is Nothing) Then
                LastErrorString = "Server returned nothing"
                Return 501
            ElseIf (response.ToLower.Contains("server error")) Then
                LastErrorString = response
                Return 500
            End If
            Dim retVals() As String

            ' A reply is pipe-separated: either "error|code", or product name, something, then
            ' license type as the third field.
            retVals = response.Split("|")
            If (retVals(0).ToLower = "error") Then
                Dim res As Integer
                ' An error reply with no second field throws IndexOutOfRangeException here, which
                ' yields 502.
                Try
                    Select Case retVals(1)
                        Case "2"
                            res = 2
                            ' HSEdition is still empty at this point, so every error message reads
                            ' "<licenseID>  : ...".
                            LastErrorString = klic & " " & HSEdition & ": " & "Could not connect to server, connected to internet? Contact technical support for assistance."
                        Case "4"
                            LastErrorString = klic & " " & HSEdition & ": " & "Could not connect to server, firewall issue? Contact technical support for assistance."
                        Case "7"
                            LastErrorString = klic & " " & HSEdition & ": " & "No more registrations are available for this license. Contact technical support for assistance."
                        Case "8"
                            LastErrorString = klic & " " & HSEdition & ": " & "Error communicating with the server to get the license.  Contact technical support for assistance."
                        Case "100"
                            LastErrorString = klic & " " & HSEdition & ": " & "Invalid License ID/Password combination. Contact technical support if you need assistance."
                        Case "200"
                            LastErrorString = klic & " " & HSEdition & ": " & "Error communicating with the server, cerficate error. Contact technical support if you need assistance."
                        Case "300"
                            LastErrorString = klic & " " & HSEdition & ": " & "Upgrade license submitted, old license not provided or is invalid."
                            Return 300
                        Case Else
                            LastErrorString = klic & " " & HSEdition & ": " & "Error registering license: " & retVals(1)
                    End Select
                    util.WriteMon("ERROR", "Registration error(1): " & LastErrorString)
                Catch ex As Exception
                    res = 502
                End Try
                Return res
            End If

            ' A reply with fewer than three fields, or a non-numeric third field, throws here and
            ' reaches the outer catch, which gives 500.
            lic_type = Convert.ToInt32(retVals(2))

            HSEdition = retVals(0)

            Dim lic = GetLicense(licName)


            If (lic IsNot Nothing) Then

                ' Only the record whose stored name is exactly "hs3" (case-sensitive) gets an
                ' edition. Any product string other than the three known ones is rejected as 100
                ' before anything is saved.
                If (lic.licenseName = HS_LIC_FILE) Then
                    If (HSEdition = "HS3 STD") Then
                        lic.edition = editions.HS3STANDARD
                    ElseIf (HSEdition = "HS3 PRO") Then
                        lic.edition = editions.HS3PRO
                    ElseIf (HSEdition = "HS3 ZEE") Then
                        lic.edition = editions.HS3ZEE
                    Else
                        LastErrorString = klic & " " & HSEdition & ": " & "Invalid License ID/Password combination. Contact technical support if you need assistance."
                        Return 100
                    End If
                End If


                If (lic_type = lic_types.NORMAL) Then
                    lic.registered = True
                ElseIf (lic_type = lic_types.TRIAL) Then
                    lic.dateCreated = Now
                End If

                lic.licenseID = klic
                lic.licensePassword = kpw

                lic.productName = HSEdition

                SaveLicenses()
            Else
                ' A record created here is marked registered whatever lic_type says, and keeps the
                ' default HS3STANDARD edition.
                lic = New license
                lic.licenseID = klic
                lic.licenseName = licName
                lic.productName = HSEdition

                lic.licensePassword = kpw
                lic.registered = True
                Try
                    allLicenses.Add(licName.ToLower, lic)
                Catch ex As Exception

                End Try
                SaveLicenses()

            End If

            util.WriteMon("Info", "Successfully registered license " & klic)
            Return 0

        Catch ex As Exception
            ' The stack trace is appended directly after the message with no separator, and the
            ' function then returns 500.
            LastErrorString = "License exception: " & ex.Message & ex.StackTrace
        End Try
        Return 500
    End Function

    ''' <summary>
    ''' Changes an existing record in memory only. They reach disk the next time another method
    ''' calls SaveLicenses.
    ''' </summary>
    Friend Shared Sub SaveLicenseID(ByVal licName As String, ByVal klic As String, ByVal kpw As String)
        Dim lic = GetLicense(licName)
        If (lic Is Nothing) Then
            lic = New license
        End If
        lic.licenseName = licName
        lic.licenseID = klic
        lic.licensePassword = kpw

    End Sub

    ''' <summary>
    ''' Expects k1 as hex text which, once decrypted, reads "licenseID:productName". The product
    ''' name must equal licName exactly and the ID must equal licid. A bad code is logged and
    ''' ignored.
    ''' </summary>
    Friend Shared Sub DoRegisterManual(ByVal licName As String, ByVal k1 As String, licid As String, password As String)

        Dim tAES As AES
        Dim des1 As String = "AES_KEY_PLACEHOLDER"
        Dim res As String = ""
        Dim licName2 As String = ""
        tAES = New AES(des1)

        Dim decrypted As String = ""
        Dim retVals() As String
        Try
            ' An odd-length or non-hex k1 throws inside this Try, so it is logged as an invalid
            ' code.
            Dim hexca As Byte() = StringToByteArray(k1)

            decrypted = tAES.Decrypt(hexca)
        Catch ex As Exception
            util.WriteMon("Error", "Unable to validate registration code for license " & licName)
            Exit Sub
        End Try
        retVals = decrypted.Split(":")
        licName2 = retVals(1)

        ' The comparison is case-sensitive, so "zseer3" does not match "ZSeer3".
        If (licName <> licName2) Then
            util.WriteMon("Error", "Unable to register license, wrong License ID/Product combination.")
            Exit Sub
        End If

        ' An ID mismatch leaves everything unchanged and logs nothing.
        If (retVals(0) = licid) Then
            Dim lic = GetLicense(licName)
            If (lic IsNot Nothing) Then

                If (lic.licenseName = HS_LIC_FILE) Then
                    If (licName2 = "HS3 STD") Then
                        lic.edition = editions.HS3STANDARD
                    ElseIf (licName2 = "HS3 PRO") Then
                        lic.edition = editions.HS3PRO
                    ElseIf (licName2 = "HS3 ZEE") Then
                        lic.edition = editions.HS3ZEE
                    End If
                End If
                lic.registered = True
                ' licid must be numeric text because licenseID is an Integer.
                lic.licenseID = licid
                lic.licensePassword = password
                lic.productName = licName2
                SaveLicenses()
            Else
                lic = New license
                lic.licenseID = licid
                lic.licenseName = licName
                lic.productName = licName2
                lic.licensePassword = password

                lic.registered = True
                Try
                    allLicenses.Add(licName.ToLower, lic)
                Catch ex As Exception

                End Try
                SaveLicenses()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads two hex digits per byte, so "0AFF" becomes {10, 255}. For odd input such as "ABC",
    ''' Substring(2, 2) throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Shared Function StringToByteArray(ByVal hex As String) As Byte()
        Dim NumberChars As Integer = hex.Length
        Dim bytes As Byte() = New Byte(NumberChars \ 2 - 1) {}
        For i As Integer = 0 To NumberChars - 1 Step 2
            bytes(i \ 2) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return bytes
    End Function

    Friend Shared ReadOnly Property IsUserInfoRegistered(ByVal licName As String) As Boolean
        Get
            Dim lic As license = GetLicense(licName)
            If (lic Is Nothing) Then Return False
            Return lic.isUserInfoRegistered
        End Get
    End Property

    ''' <summary>
    ''' Returns True as soon as any record exists, whether it is registered or expired.
    ''' </summary>
    Friend Shared ReadOnly Property HasTrialStarted(ByVal licName As String) As Boolean
        Get
            Dim lic = GetLicense(licName)
            If (lic Is Nothing) Then
                Return False
            End If
            Return True
        End Get

    End Property

    ''' <summary>
    ''' The lookup ignores case by lowering the name. Any exception, such as a Nothing name, returns
    ''' Nothing. The first call may run RestoreLicenses, which can write the file.
    ''' </summary>
    Private Shared Function GetLicense(licenseName As String) As license
        Try
            If (allLicenses Is Nothing) Then
                InitLicenses()
            End If
            If (allLicenses.ContainsKey(licenseName.ToLower) = True) Then
                Return allLicenses.Item(licenseName.ToLower)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns HS3PRO when no "hs3" record exists.
    ''' </summary>
    Friend Shared Function GetHSEdition() As editions
        Dim lic As license = GetLicense(HS_LIC_FILE)
        If (lic Is Nothing) Then
            Return editions.HS3PRO
        End If
        Return lic.edition
    End Function

    ''' <summary>
    ''' Registered records win first. Otherwise the trial is valid until dateCreated plus 30 days.
    ''' </summary>
    Friend Shared ReadOnly Property GetRegistrationStatus(Optional ByVal licName As String = "ZSeer3", Optional ByVal ConvertToTrial As Boolean = False, Optional ByVal SkipConfigCheck As Boolean = False, Optional ByVal HSOwned As Boolean = False) As Globals.REGISTRATION_MODES
        Get

            GetRegistrationStatus = Globals.REGISTRATION_MODES.REG_UNREG

            Dim lic = GetLicense(licName)
            ' Querying an unknown name starts its trial: a record dated now is added and saved,
            ' and REG_TRIAL is returned.
            If (lic Is Nothing) Then
                lic = New license
                lic.licenseName = licName
                lic.dateCreated = Now
                Try
                    allLicenses.Add(licName.ToLower, lic)
                Catch ex As Exception

                End Try
                SaveLicenses()
                Return Globals.REGISTRATION_MODES.REG_TRIAL
            ElseIf (lic.registered = True) Then
                Return Globals.REGISTRATION_MODES.REG_REGISTERED
            ElseIf (lic.dateCreated.AddDays(defautlTrialLengthDays) < Now) Then
                Return Globals.REGISTRATION_MODES.REG_UNREG
            End If
            Return Globals.REGISTRATION_MODES.REG_TRIAL
        End Get
    End Property

    ''' <summary>
    ''' Counts whole elapsed days, because TimeSpan.Days truncates. After 10 days 23 hours it
    ''' returns 20, and after 45 days it returns -15. A missing record gives 30 without creating
    ''' one.
    ''' </summary>
    Friend Shared ReadOnly Property DaysLeftOnTrial(Optional ByVal licName As String = "ZSeer3") As Integer
        Get
            Dim lic = GetLicense(licName)
            If (lic Is Nothing) Then
                Return defautlTrialLengthDays
            Else
                Dim diff1 As TimeSpan = Now - lic.dateCreated
                Return defautlTrialLengthDays - diff1.Days
            End If
        End Get
    End Property

    ''' <summary>
    ''' True while DaysLeftOnTrial is above zero, whatever the registered flag says. A name with no
    ''' record counts as 30 days, so it returns True.
    ''' </summary>
    Friend Shared ReadOnly Property IsDemo(ByVal licName As String) As Boolean
        Get
            If (DaysLeftOnTrial(licName) <= 0) Then Return False
            Return True
        End Get
    End Property
    Friend Shared ReadOnly Property LicenseType(licFile As String) As license_type_values
        Get
        End Get
    End Property


End Class
