Partial Friend Class LicenseValidator

#Region "Members"

    Friend Shared debugSwitch As System.Diagnostics.BooleanSwitch

    Private Shared allowedAssemblies As System.Collections.ArrayList

#End Region

#Region "Global State" 'Contains code and variables used throughout the license process

    Friend Shared Function CheckEmbeddedCertificates() As Boolean
        'Search all loaded assemblies for a matching license. Although more than one matching license
        'may be found only one is needed to set the state of the product for this instance.

        Dim asm As System.Reflection.Assembly
        Dim assemblies As System.Reflection.Assembly()
        Dim resourceName As String
        Dim rxSystemAzm As New System.Text.RegularExpressions.Regex(ProductInfo.SystemAssemblyPattern)

        'We only need to run once - once we find license information nothing more is needed
        If embeddedChecked Then
            If embeddedLicenseFound Then
                Return True
            Else
                Return False
            End If
        End If

        embeddedChecked = True 'We've checked the global state now
        assemblies = System.AppDomain.CurrentDomain.GetAssemblies()
        Dim seenCertificates As New System.Collections.ArrayList
        Dim cert As RalnorixEmbeddedCertificate

        'Look through all assemblies for embedded resources that contain license information
        For Each asm In assemblies
            'Do not look in system assemblies
            If Not rxSystemAzm.IsMatch(asm.GetName.Name) AndAlso asm IsNot FindCallerAssembly() Then
                Dim resourceNames As String()
                resourceNames = asm.GetManifestResourceNames
                resourceName = FindEmbeddedCertificateResource(resourceNames)

                If resourceName <> "" Then

                    Dim rm As New System.Resources.ResourceManager(resourceName, asm)
                    Dim certificateText As String
                    Dim machineCode As String
                    certificateText = rm.GetString("EmbeddedCertificate")

                    cert = RalnorixEmbeddedCertificate.FromEncodedString(certificateText)  'Will throw an exception if the embedded code doesn't validate

                    'First look to see if we've been installed but not with this serial number
                    If ah(machineCode) AndAlso IsInstalledOnOtherMachine(cert.S2, machineCode, cert.S1) Then
                        duplicateInstallCode = True
                    End If

                    'Look at previously processed embedded entries

                    'Is this an install code from the same machine but different software component?
                    Dim previous As RalnorixEmbeddedCertificate
                    For Each previous In seenCertificates
                        If previous.E2 = cert.E2 AndAlso previous.E1 <> cert.E1 Then
                            duplicateEmbeddedCode = True
                        End If
                    Next

                    'At this point we're not tracking which components already have a license, just that at least one has a license.
                    'Once duplicateEmbeddedCode is true StateCoder will always throw an exception.  If we wanted to be more specific we would need to track
                    'multiple valid license codes for this machine.  However everybody will be using StateCoder for one component only
                    'so there will be no point in complicating things right now.

                    'Add this embedded license to our list of private certificates that we've seen in this execution space
                    seenCertificates.Add(cert)

                    'Is this embedded license a match for our software component?
                    If cert.E1 = asm.GetName.Name AndAlso IsValidSerialNumber(cert.S1) AndAlso IsValidEmbeddedCode(cert.E2) Then
                        embeddedLicenseFound = True
                        allowedAssemblies.Add(cert.E1)
                    End If

                End If
            End If
        Next

        'At this point we know if any software component in the Appdomain has a valid and matching install code
        'License = embeddedLicenseFound
        'Violation = duplicateInstallCode (multiple machines) duplicateEmbeddedCode (multiple components) and an exception will be thrown

        Return embeddedLicenseFound

    End Function

    Private Shared Function IsInstalledOnOtherMachine(ByVal machineId As String, ByVal installCode As String, ByVal certificateCode As String) As Boolean
        'Compare with install code
        If installCode <> certificateCode Then Return False
        'Compare with runtime certificate
        Dim machineHash As String = System.Convert.ToBase64String(HashString(System.Windows.Forms.SystemInformation.ComputerName))
        If machineHash = machineId Then Return False
        'If both match then they're on a different machine
        Return True
    End Function

    Private Shared Function FindRuntimeCertificateResource(ByVal names() As String) As String

        Dim name As String
        Dim position As Integer

        For Each name In names
            position = InStr(name, ProductInfo.ProductName & ".RuntimeCert")
            If position > 0 Then Return name.Substring(0, name.LastIndexOf("."c))
        Next

    End Function

    Private Shared Function FindEmbeddedCertificateResource(ByVal names() As String) As String
        Dim name As String
        Dim position As Integer
        For Each name In names
            position = InStr(name, ProductInfo.ProductName & ".EmbeddedCert")
            If position > 0 Then Return name.Substring(0, name.LastIndexOf("."c))
        Next
    End Function


#End Region

#Region "Caller and Assembly Info for forming a call stack as an alternative to registry call stack"

    Private Shared Function GetCallerAssemblyName() As String
        'Return the name of the first calling assembly other than this one.
        'At a depth of 0 would be the Me caller.
        Dim caller As Integer
        Dim st As String
        caller = 2
        If executingAssemblyName Is Nothing Then executingAssemblyName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        Do
            Dim st2 As New System.Diagnostics.StackFrame(caller)
            st = st2.GetMethod.ReflectedType.Assembly.GetName().Name
            If st <> executingAssemblyName Then
                Return st
            End If
            caller += 1
        Loop
    End Function

#End Region

#Region "Entry Points - Testing and Enforce Installation"

    Friend Shared Function IsExpired() As Boolean

        Return expired

    End Function

    Friend Shared Function IsLicensed() As Boolean
        'Determine if this product is authorized to run.  This is called as an entry
        'point from the static constructor generated by the application.

        Dim debugging As Boolean         'Debugger attached
        Dim installCodeValid As Boolean  'Install code licensing valid
        Dim certificateCode As String = Nothing
        Dim unlicensed As Boolean
        Dim embeddedValid As Boolean

        'Does the Assembly have license information that validates properly and that was licensed for this machine?
        Dim certificateValid As Boolean = ah(certificateCode)
        If globalStateChecked Then
            If certificateValid Then
                Return True
            Else
                'We've already determined that this assembly doesn't have license information
            End If
        End If


        debugging = System.Diagnostics.Debugger.IsAttached

        If globalStateChecked AndAlso licenseValid Then
            'We have to be able to run release mode code in the debugger without registry or installation
            'so we need to put this exception before the debug check.
            'We only check for exclusive use of license information once per AppDomain to save time,
            'and there ability of StateCoder to override install codes if valid embedded codes are found.
            'Once we've done the test here we use the stored result
            If prereleaseLicensed Then Return True

            'If we're in the debugger then we need to check on every call in case the embedded code validator
            'has allowed this software component to run when a globally installed version is present.
            If debugging Then
                Dim callerName As String = GetCallerAssemblyName()
                'See if this object's assembly name is present in the arraylist of allowed assembly names
                If allowedAssemblies.Contains(callerName) Then Return True
                Return False
            End If

            'DLL unload and runtime license validation in release mode
            If runtimeLicense IsNot Nothing Then Return True

            Dim callingAssembly As String = GetCallerAssemblyName()
            If allowedAssemblies.Contains(callingAssembly) Then
                Return True
            Else
                Return False
            End If
        End If

        If globalStateChecked Then
            Return licenseValid
        End If

        globalStateChecked = True

        installCodeValid = ah()

        embeddedValid = CheckEmbeddedCertificates()

        unlicensed = (Not certificateValid) And (Not installCodeValid)

        If unlicensed AndAlso allowedAssemblies.Contains(GetCallerAssemblyName()) Then unlicensed = False

        If unlicensed Then
            If DateTime.Compare(ProductInfo.ExpirationDate, DateTime.MinValue) > 0 And System.DateTime.Compare(DateTime.Now, ProductInfo.ExpirationDate) > 0 Then
                expired = True
                Return False
            End If

            'Beta code
            Dim entryName As String
            entryName = FindCallerAssembly().GetName.Name
            If Array.IndexOf(ProductInfo.BetaAssemblies, entryName) >= 0 Then
                licenseValid = True
                prereleaseLicensed = True
                Return True
            End If
            If entryName.IndexOf(ProductInfo.AlphaPrefix) = 0 Then
                licenseValid = True
                prereleaseLicensed = True
                Return True
            End If
            Return False

        End If

        If debugging Then 'debugger

            If duplicateInstallCode Then Throw New RalnorixLicenseException(RalnorixLicenseExceptionType.DuplicateInstallCodeLicenseViolation)
            If duplicateEmbeddedCode Then Throw New RalnorixLicenseException(RalnorixLicenseExceptionType.DuplicateEmbeddedCodeLicenseViolation)

            If certificateValid Then
                licenseValid = True
                Return True
            End If
            If CheckEmbeddedCertificates() Then
                licenseValid = True
                Return True
            End If
            Return False
        End If

        licenseValid = True
        Return True

    End Function

#End Region

#Region "Internal Functions - Running in full license context"

    Private Shared Function CreateDistributionDataSet() As System.Data.DataSet

        Dim data As System.Data.DataSet
        Dim table As System.Data.DataTable
        data = New DataSet
        table = New DataTable("Distribution")

        'Assign datasetname to product name
        data.DataSetName = ProductInfo.ProductName

        table.Columns.Add("SerialNumber", GetType(String))
        table.Columns.Add("SerialNumberItem", GetType(Integer))
        table.Columns.Add("ServerName", GetType(String))

        data.Tables.Add(table)

        Return data

    End Function

    Private Shared Sub ProcessDistribution(ByVal data As System.Data.DataSet, ByVal value As String)

    End Sub

    Private Shared Function LoadLicenseDataSet() As System.Data.DataSet

        Dim data As System.Data.DataSet
        Return data
    End Function


    Private Shared Function Decrypt(ByVal data() As Byte, ByVal key() As Byte) As Byte()

        If UseSimpleEncryption() Then Return XorBytes(data, key)

        Dim result As Byte()
        Dim count As Integer

        Dim rc2 As New System.Security.Cryptography.RC2CryptoServiceProvider()
        ' Create MemoryStream (or your data dest.) and CryptoStream objects  
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream(data) ' or pass in stream data somehow
        Dim cs As System.Security.Cryptography.CryptoStream

        Dim IV() As Byte = New Byte() {5, 99, 8, 122, 42, 3, 212, 77} '//random - unimportant for this exercise

        ' Set the private key and initialization vector  
        rc2.Key = key
        rc2.IV = IV

        ' Create a Decryptor (ICryptoTransform object) and CryptoStream object  
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = rc2.CreateDecryptor()
        cs = New System.Security.Cryptography.CryptoStream(ms, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)

        ' Write crypted data to the dest. stream  
        Dim cryptStream(2048) As Byte
        count = cs.Read(cryptStream, 0, cryptStream.Length - 1)
        ReDim result(count - 1)
        System.Array.Copy(cryptStream, result, count)

        'Release resources
        decryptor.Dispose()
        rc2.Clear()

        Return result

    End Function

    Private Shared Function Encrypt(ByVal data() As Byte, ByVal key() As Byte) As Byte()
        If UseSimpleEncryption() Then Return XorBytes(data, key)

        'Returns the encrypted version of Data
        Dim rc2Cls As System.Security.Cryptography.RC2CryptoServiceProvider
        Dim IV() As Byte
        Dim encryptor As System.Security.Cryptography.ICryptoTransform
        Dim cs As System.Security.Cryptography.CryptoStream
        Dim ms As System.IO.MemoryStream
        Dim encrypted As Byte()

        'Create the Crypto service class
        rc2Cls = New System.Security.Cryptography.RC2CryptoServiceProvider()

        IV = New Byte() {5, 99, 8, 122, 42, 3, 212, 77}

        'Set the private key and initialization vector
        rc2Cls.Key = key
        rc2Cls.IV = IV

        'Create the Encryptor
        encryptor = rc2Cls.CreateEncryptor()

        'Create the data stream and encryption stream
        ms = New System.IO.MemoryStream()
        cs = New System.Security.Cryptography.CryptoStream(ms, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)


        'Write the encrypted data to the stream
        cs.Write(data, 0, data.Length)
        cs.Flush()
        cs.FlushFinalBlock()
        cs.Close()

        'Release resources
        encryptor.Dispose()
        rc2Cls.Clear()

        'Get the encrypted as byte array
        encrypted = ms.ToArray()

        Return encrypted

    End Function

    Private Shared Function CreateKey() As Byte()
        'Create a key suitable for symmetric encryption
        If UseSimpleEncryption() Then Return XorBytes(DeriveMachineKey(), StringToBytes(ProductInfo.ProductName))

        Dim rc2 As New System.Security.Cryptography.RC2CryptoServiceProvider()
        Dim key() As Byte
        Dim IV() As Byte = {5, 99, 8, 122, 42, 3, 212, 77}
        rc2.IV = IV
        rc2.GenerateKey()
        key = rc2.Key
        rc2.Clear()

        Return key

    End Function

    Private Shared Function XorBytes(ByVal data() As Byte, ByVal keyBytes() As Byte) As Byte()
        Dim i As Integer
        Dim index As Integer = 0
        Dim key() As Byte
        Dim upperbound_key, upperbound_data As Integer
        key = keyBytes
        Dim dataout() As Byte
        upperbound_key = UBound(key)
        upperbound_data = UBound(data)
        ReDim dataout(upperbound_data)
        For i = index To upperbound_data
            dataout(i) = Convert.ToByte(CInt(data(i)) Xor CInt(key(i Mod upperbound_key)))
        Next i
        Return dataout
    End Function

    Private Shared Function DeriveMachineKey() As Byte()
        Dim key As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0} 'Salt used by both encryption and decryption
        Dim mud() As Byte = New Byte(7) {}
        Dim enc() As Byte
        Dim computername As String = System.Windows.Forms.SystemInformation.ComputerName()

        Try
            Dim pdb As New System.Security.Cryptography.PasswordDeriveBytes(computername, key, "SHA1", 2)
            enc = pdb.CryptDeriveKey("RC2", "SHA1", 40, key)
        Catch ex As Exception
            If UseSimpleEncryption() Then
                For i As Integer = 0 To 7
                    mud(i) = key(i) Xor _
                             Convert.ToByte(computername(i Mod Len(computername)))
                Next i
                enc = mud
            Else
                Throw ex
            End If
        End Try
        Return enc

    End Function

    Friend Shared Function HashString(ByVal text As String) As Byte()
        Dim sha As New System.Security.Cryptography.SHA1Managed()
        Dim dat As Byte()
        sha.ComputeHash(StringToBytes(text))
        dat = sha.Hash
        sha.Clear()
        Return dat
    End Function

    Private Shared Function FindCallerAssembly() As System.Reflection.Assembly
        'Return the entry assembly, or else the last calling assembly before a system assembly.
        'At a depth of 0 would be the Me caller.
        Dim caller As Integer
        Dim RxSystemAzm As System.Text.RegularExpressions.Regex
        Dim entry As System.Reflection.Assembly
        Dim current As System.Reflection.Assembly
        caller = 2

        entry = System.Reflection.Assembly.GetEntryAssembly
        If entry IsNot Nothing Then Return entry

        If executingAssemblyName Is Nothing Then executingAssemblyName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name

        RxSystemAzm = New System.Text.RegularExpressions.Regex(ProductInfo.SystemAssemblyPattern)

        Dim prev As System.Reflection.Assembly
        Do
            Dim st2 As New System.Diagnostics.StackFrame(caller)
            current = st2.GetMethod.ReflectedType.Assembly
            If RxSystemAzm.IsMatch(current.GetName().Name) Then
                Return prev
            Else
                prev = st2.GetMethod.ReflectedType.Assembly
                caller += 1
            End If
        Loop
    End Function

#End Region

#Region "Utility Functions"

    Friend Shared Function UseSimpleEncryption() As Boolean
        'Return true if the installed UI language is French

        If Not languageChecked Then
            languageChecked = True
            Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InstalledUICulture
            If culture.TwoLetterISOLanguageName = "fr" Then
                frenchLanguage = True
                Return True
            Else
                Return False
            End If
        Else
            Return frenchLanguage
        End If
    End Function

    Friend Shared Function StringToBytes(ByVal text As String) As Byte()
        'Convert a string to a byte array (ascii encoding)
        Return System.Text.ASCIIEncoding.ASCII.GetBytes(text)
    End Function

    Friend Shared Function BytesToString(ByVal data() As Byte) As String
        'Convert a byte array to a string (ascii encoding) No Conversion
        Return System.Text.ASCIIEncoding.ASCII.GetString(data)
    End Function

    Friend Shared Function IsValidSerialNumber(ByVal serialNumber As String) As Boolean
        'Return true if the serialnumber is valid
        If serialNumber = "" Then Return False
        Dim valid As Boolean = System.Text.RegularExpressions.Regex.IsMatch(serialNumber, ProductInfo.SerialNumberPattern)
        Return valid
    End Function

    Friend Shared Function IsValidEmbeddedCode(ByVal code As String) As Boolean
        'Return true if the embedded code is valid
        If code = "" Then Return False
        Dim valid As Boolean = System.Text.RegularExpressions.Regex.IsMatch(code, ProductInfo.EmbeddedCodePattern)
        Return valid
    End Function

#End Region

#Region "Private Fields"

    Private Shared duplicateInstallCode As Boolean       'Duplicate install code seen (installed with new install code)
    Private Shared duplicateEmbeddedCode As Boolean      'Duplicate embedded code
    Private Shared runtimeLicense As String
    Private Shared executingAssemblyName As String
    Private Shared expired As Boolean
    Private Shared prereleaseLicensed As Boolean
    Private Shared registeredName As String

#End Region

#Region "Static List of Global States"

    Private Shared globalStateChecked As Boolean          'One time global check to determine software state

    Private Shared licenseValid As Boolean                'Valid license found for this machine
    Private Shared languageChecked As Boolean             'One time flow through language setting
    Private Shared frenchLanguage As Boolean
    Private Shared installChecked As Boolean
    Private Shared embeddedChecked As Boolean             'Check for availability of embedded certificates but don't validate them - once per AppDomain
    Private Shared registryChecked As Boolean
    Private Shared embeddedLicenseFound As Boolean        'True when an embedded license validates properly and there could be an associated application install
    Private Shared distributionChecked As Boolean
    Private Shared distributionValid As Boolean

#End Region

End Class
