Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Licence state of this machine: a trial, or a full licence whose key the vendor issues for the
''' machine ID. The record is a plain file in ApplicationData, beside MainForm's session file.
''' </summary>
Public Module ModuleLicense

    Public Enum LicenseStatus
        None
        TrialActive
        TrialExpired
        FullLicense
    End Enum

    Public Class LicenseInfo
        Public LicenseKey As String = ""
        Public IsTrial As Boolean = False
        Public Expiry As DateTime = DateTime.MinValue
    End Class

    Public CurrentStatus As LicenseStatus = LicenseStatus.None
    Public CurrentLicense As New LicenseInfo()

    ''' <summary>
    ''' The vendor's public key. A licence key is the vendor's RSA SHA-256 signature of the machine
    ''' ID, in Base64; only the vendor holds the private key that makes one.
    ''' </summary>
    Private Const PublicKeyXml As String = "<RSAKeyValue><Modulus>ljxSnGb/E43YF4ypwd9LXKjezD16PFhjbgZGUagD4EsY6IVZJGOp7Q7Dq4KHHLvmgqbyTCexpYXGXbNBEIVo//WRgOy//H4yiyOseGN0R50xVo+Dy5kx6pvn+H4WhVB1C2h7I+DypTrpg75d+sSdpyqVG3T+cnfpjbcrN2uNW/0cuIHM6dvkdpSmRhh9xheliPisi5qCOJFFXzpVFINoofKatmvn2c4X62UvPGRJgn+CIAY+JGLIKJvn30YmlvGW8ceZPpYb7bCOT+o3Ij6hVWA9STgGmagNxITH/NScLYr0g78G+MUsMp1anWYiXjQtTbmXZGURj5H6T4i84NH1bQ==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    ''' <summary>
    ''' Read on each use, so it follows the ApplicationData folder of the moment.
    ''' </summary>
    Private ReadOnly Property LicenseFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "dravoto_license.txt")
        End Get
    End Property

    ''' <summary>
    ''' The first 12 bytes of a SHA-256 of the machine and user names, so it stays the same for this
    ''' machine and user.
    ''' </summary>
    Public Function GetMachineID() As String
        Using sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "\" & Environment.UserName)), 0, 12)
        End Using
    End Function

    Private Function IsValidKey(key As String) As Boolean
        If String.IsNullOrWhiteSpace(key) Then Return False
        Try
            Using rsa As RSA = RSA.Create()
                rsa.FromXmlString(PublicKeyXml)
                Return rsa.VerifyData(Encoding.UTF8.GetBytes(GetMachineID()), Convert.FromBase64String(key), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            End Using
        Catch ex As Exception
            ' Not Base64, or not a signature of the right length.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Record layout: the key, the trial flag and the expiry in round-trip format, one a line. A
    ''' stored key that does not verify for this machine is dropped.
    ''' </summary>
    Public Sub LoadLicense()
        CurrentLicense = New LicenseInfo()
        If Not File.Exists(LicenseFile) Then Return

        Dim lines() As String = File.ReadAllLines(LicenseFile)
        If lines.Length < 3 Then Return
        If IsValidKey(lines(0)) Then CurrentLicense.LicenseKey = lines(0)
        Boolean.TryParse(lines(1), CurrentLicense.IsTrial)
        DateTime.TryParse(lines(2), Nothing, Globalization.DateTimeStyles.RoundtripKind, CurrentLicense.Expiry)
    End Sub

    Private Sub SaveLicense(key As String, isTrial As Boolean, expiry As DateTime)
        Directory.CreateDirectory(Path.GetDirectoryName(LicenseFile))
        File.WriteAllLines(LicenseFile, {key, isTrial.ToString(), expiry.ToString("o")})
    End Sub

    ''' <summary>
    ''' LoadLicense verifies the stored key again, so only a key valid for this machine gives a full
    ''' licence.
    ''' </summary>
    Public Sub RefreshLicenseStatus()
        LoadLicense()
        If CurrentLicense.LicenseKey <> "" Then
            CurrentStatus = LicenseStatus.FullLicense
        ElseIf CurrentLicense.IsTrial Then
            CurrentStatus = If(DateTime.Now < CurrentLicense.Expiry, LicenseStatus.TrialActive, LicenseStatus.TrialExpired)
        Else
            CurrentStatus = LicenseStatus.None
        End If
    End Sub

    ''' <summary>
    ''' A trial is given once: any record, trial or key, means one was already started here.
    ''' </summary>
    Public Function CreateTrial(minutes As Integer) As Boolean
        If File.Exists(LicenseFile) Then Return False
        SaveLicense("", True, DateTime.Now.AddMinutes(minutes))
        Return True
    End Function

    Public Function ActivateLicense(key As String) As Boolean
        If Not IsValidKey(key) Then Return False
        SaveLicense(key, False, DateTime.MinValue)
        Return True
    End Function

End Module
