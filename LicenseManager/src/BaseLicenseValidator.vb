' Abstract base for checking a product key: Validate resets the license fields to trial defaults,
' has the subclass decode the key and check its details, then returns IsValid. Each failed attempt
' blocks the calling thread for a growing delay, raising Tick each second and pumping UI messages,
' so repeated bad keys are slowed down.
Option Explicit On 

Imports System
Imports System.Math
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public MustInherit Class BaseLicenseValidator

  Protected _ValidationMessage As String = ""

  ''' <summary>
  ''' Doubled after each failure and reset to zero after a success.
  ''' </summary>
  Public SecondsBeforeNextValidationAllowed As Integer = 0
  Public WhenLastValidationAttempt As DateTime
  Public Event Tick(ByVal CurrentElapsed As Integer, ByVal TotalElapsed As Integer)

  Public ReadOnly Property RemainingLicensesAvailable() As Integer
    Get
      ' Goes negative when more licenses are in use than allowed.
      Return NumberOfLicensesAllowed - CurrentlyUsedLicenses
    End Get
  End Property

  Public ReadOnly Property ValidationMessage() As String
    Get
      Return _ValidationMessage
    End Get
  End Property

  Public Function Validate(ByVal Key As String, ByVal CurrentlyUsedLicenses As Integer) As Boolean
    Me.CurrentlyUsedLicenses = CurrentlyUsedLicenses
    IsValid = False

    _ValidationMessage = ""
    LicensedTo = ""
    ' A key that fails to decode leaves the trial limit in place.
    NumberOfLicensesAllowed = NumberOfLicensesInTrialVersion
    ExpiryDate = Nothing
      
    Try
      Cursor.Current = Cursors.WaitCursor
      If _DeGenerate(Key) Then
        ' Runs only when decoding succeeds; nothing in this class sets IsValid to True.
        ValidateKeyDetails()
      End If
      Return IsValid
    Finally
      If IsValid Then
        SecondsBeforeNextValidationAllowed = 0
      Else
        ' Runs SecondsBeforeNextValidationAllowed + 1 times, so from 0 the first failure waits 1
        ' second and sets 2, and the next waits 3 seconds and sets 4.
        For i As Integer = 0 To SecondsBeforeNextValidationAllowed
          RaiseEvent Tick(1, SecondsBeforeNextValidationAllowed)
          Thread.Sleep(1000)
          Application.DoEvents()
        Next
        ' Max lifts a zero delay to 1, so the doubling starts at 2.
        SecondsBeforeNextValidationAllowed = Max(1, SecondsBeforeNextValidationAllowed) * 2
      End If
      WhenLastValidationAttempt = Now
      Cursor.Current = Cursors.Default
    End Try
  End Function

  Public NumberOfLicensesAllowed As Integer = 1
  Public ExpiryDate As DateTime
  Public LicensedTo As String = ""
  Public ExpectedLicensedTo As String = ""
  Public CurrentlyUsedLicenses As Integer = 0
  Public IsValid As Boolean = False

  Public MustOverride ReadOnly Property RegistryKey() As String
  Public MustOverride ReadOnly Property NumberOfLicensesInTrialVersion() As Integer
  Public MustOverride ReadOnly Property ProductName() As String
  Protected MustOverride Function _DeGenerate(ByVal Key As String) As Boolean
  Public MustOverride Function Generate(ByVal LicensedTo As String, ByVal NumberOfLicenses As Integer, ByVal ExpiryDate As DateTime) As String
  Public MustOverride ReadOnly Property IsTrialVersion() As Boolean

  Protected MustOverride Sub ValidateKeyDetails()

End Class
