' Stand-in for the program's account service (sign-in and VIP membership), which is not
' rebuilt here: the user is signed in, and VIP answers unpaid. Only a test's own call sets
' _IsVip; no start, setting or class of the program does.
Public Class Account
    Public Shared ReadOnly Property _IsLog As Boolean = True
    Public Shared Property _IsVip As Boolean = False
End Class
