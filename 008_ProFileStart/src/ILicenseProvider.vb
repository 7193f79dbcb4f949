''' <summary>
''' Read-only contract for license state: registration flags (isReg, IsRegistered), account ID,
''' registration and renewal dates stored as Long, uCount, DaysLeft, IsExpired, prim, fifteen
''' numbered boolean flags add1 through add15, whether web verification is required, and
''' trial-period status with its start value. Every member is a getter, so callers can inspect a
''' license but cannot change it through this interface.
''' </summary>
Public Interface ILicenseProvider
    ReadOnly Property isReg As Boolean
    ReadOnly Property acctID As String
    ReadOnly Property IsRegistered As Boolean
    ReadOnly Property regDate As Long
    ReadOnly Property uCount As Integer
    ReadOnly Property renDate As Long
    ReadOnly Property DaysLeft As Long
    ReadOnly Property IsExpired As Boolean
    ReadOnly Property prim As Boolean
    ReadOnly Property add1 As Boolean
    ReadOnly Property add2 As Boolean
    ReadOnly Property add3 As Boolean
    ReadOnly Property add4 As Boolean
    ReadOnly Property add5 As Boolean
    ReadOnly Property add6 As Boolean
    ReadOnly Property add7 As Boolean
    ReadOnly Property add8 As Boolean
    ReadOnly Property add9 As Boolean
    ReadOnly Property add10 As Boolean
    ReadOnly Property add11 As Boolean
    ReadOnly Property add12 As Boolean
    ReadOnly Property add13 As Boolean
    ReadOnly Property add14 As Boolean
    ReadOnly Property add15 As Boolean
    ReadOnly Property RequiresWebVerification As Boolean
    ReadOnly Property IsInTrialPeriod As Boolean
    ReadOnly Property TrialPeriodStart As Long

End Interface
