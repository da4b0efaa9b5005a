Imports SydaRa.Encryption
Imports SydaRa.Conversion
Public Class GraphicsKitLicenseValidator
    Inherits LicenseManager.BaseLicenseValidator
    Public Overrides ReadOnly Property NumberOfLicensesInTrialVersion() As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides ReadOnly Property RegistryKey() As String
        Get
            Return "u8_ituex"
        End Get
    End Property

    Public Overrides ReadOnly Property ProductName() As String
        Get
            Return "ScreenshotEditorPro"
        End Get
    End Property

    ''' <summary>
    ''' Builds the plaintext as ProductName, then the licence count padded to five digits (3 becomes
    ''' "00003"), then the expiry as eight yyyyMMdd digits, then the licensee name, and returns it
    ''' encrypted; _DeGenerate reads this same layout back.
    ''' </summary>
    Public Overrides Function Generate(ByVal LicensedTo As String, ByVal NumberOfLicenses As Integer, ByVal ExpiryDate As Date) As String
        Dim shrimp As New ASCII()
        Dim dblData As String
        Dim Licenses As String
        Licenses = NumberOfLicenses.ToString("00000")
        Dim strDate As String
        strDate = ExpiryDate.ToString("yyyyMMdd")
        dblData = shrimp.Encrypt(ProductName & Licenses & strDate & LicensedTo)
        Return dblData
    End Function
    Protected Overrides Function _DeGenerate(ByVal Key As String) As Boolean
        Dim shrimp As New ASCII()
        Dim intYear As Integer
        Dim intMonth As Integer
        Dim intDay As Integer
        Dim state As String
        Try
            state = shrimp.Decrypt(Key)
        Catch
            ' A decryption exception leaves an empty string, which the length check below rejects.
            state = ""
        End Try
        ' Thirteen is the five licence digits plus the eight date digits.
        If (state.Length < 13) Then
            Return False
        End If
        If Not state.StartsWith(ProductName) Then
            Return False
        End If
        state = state.Substring(ProductName.Length)

        Dim strLicenses As String
        strLicenses = state.Substring(0, 5)
        ' The count is stored before it is checked, so a rejected key still leaves its parsed
        ' value in NumberOfLicensesAllowed.
        NumberOfLicensesAllowed = ToInteger(strLicenses)
        If (Me.NumberOfLicensesAllowed < 1) Then
            Return False
        End If


        Dim strDate As String
        strDate = state.Substring(5, 8)
        intYear = ToInteger(strDate.Substring(0, 4))
        intMonth = ToInteger(strDate.Substring(4, 2))
        intDay = ToInteger(strDate.Substring(6, 2))
        Try
            ' An impossible month or day makes the constructor throw; Nothing then gives Date's
            ' minimum value, which ValidateKeyDetails sees as already expired.
            Me.ExpiryDate = New Date(intYear, intMonth, intDay)
        Catch myException As Exception
            Me.ExpiryDate = Nothing
        End Try
        state = state.Substring(13)
        ' All text after the thirteen fixed characters is the licensee name, which may be empty.
        LicensedTo = state
        Return True
    End Function

    Public Overrides ReadOnly Property IsTrialVersion() As Boolean
        Get
            Return NumberOfLicensesAllowed <= 0
        End Get
    End Property

    Protected Overrides Sub ValidateKeyDetails()
        ' Both results are reset first so a failed check never keeps an earlier success.
        IsValid = False
        _ValidationMessage = ""
        If (NumberOfLicensesAllowed < 1 Or Now > Me.ExpiryDate) Then
            _ValidationMessage = "The license key was not recognised"
            IsValid = False
        ElseIf (Me.ExpectedLicensedTo.ToLower <> LicensedTo.ToLower) Then
            _ValidationMessage = "This license key has been generated for another company. Please contact Contoso Labs to register your own copy of this software"
            IsValid = False
        Else
            IsValid = True
        End If
    End Sub
End Class
