Imports LicenseManager
Imports ScreenGrabLicense

''' <summary>
''' BaseLicenseValidator.Validate with both validators. No key is made: only refused or empty keys.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub RefusedKeyLeavesTheTrialDefaultsAndTheWaitGrows()
        For Each V As BaseLicenseValidator In New BaseLicenseValidator() {New GraphicsKitLicenseValidator, New ScreenGrabberLicenseValidator}
            Dim Ticks As Integer = 0
            AddHandler V.Tick, Sub(C As Integer, T As Integer) Ticks += 1
            V.LicensedTo = "Somebody"
            Assert.False(V.Validate("bm90IGEga2V5", 0))
            Assert.False(V.IsValid)
            Assert.Equal("", V.LicensedTo)
            Assert.Equal(V.NumberOfLicensesInTrialVersion, V.NumberOfLicensesAllowed)
            Assert.Equal(1, Ticks)
            Assert.Equal(2, V.SecondsBeforeNextValidationAllowed)
            Ticks = 0
            Assert.False(V.Validate("", 0))
            Assert.Equal(3, Ticks)
            Assert.Equal(4, V.SecondsBeforeNextValidationAllowed)
            Assert.Equal("", V.ValidationMessage)
        Next
    End Sub

End Class
