' Stand-in for the SQL Server membership database, which can't run here: the accounts of accounts.txt
' (an email and a password a line), kept in memory.
Public Class MembershipStore
    Inherits SqlMembershipProvider

    Private Class Account
        Public Name, Password As String
        Public Failures As New List(Of Date)
        Public LockoutDate As Date
    End Class

    Private ReadOnly accounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)

    Public Overrides Sub Initialize(name As String, config As Collections.Specialized.NameValueCollection)
        MyBase.Initialize(name, config)
        For Each line As String() In IO.File.ReadAllLines(HttpRuntime.BinDirectory & "accounts.txt").Select(Function(l) l.Split(" "c))
            accounts(line(0)) = New Account With {.Name = line(0), .Password = line(1)}
        Next
    End Sub

    Public Overrides Function GetUser(username As String, userIsOnline As Boolean) As MembershipUser
        Dim a As Account = Nothing
        If Not accounts.TryGetValue(username, a) Then Return Nothing
        ' Email and provider key repeat the name, and every activity date reads as now instead of
        ' a stored value.
        Return New MembershipUser(Name, a.Name, a.Name, a.Name, Nothing, Nothing, True, a.LockoutDate > Date.MinValue, Date.Now, Date.Now, Date.Now, Date.Now, a.LockoutDate)
    End Function

    Public Overrides Function ValidateUser(username As String, password As String) As Boolean
        Dim a As Account = Nothing
        If Not accounts.TryGetValue(username, a) OrElse a.LockoutDate > Date.MinValue Then Return False
        If a.Password = password Then
            a.Failures.Clear()
            Return True
        End If
        a.Failures.RemoveAll(Function(d) d.AddMinutes(PasswordAttemptWindow) < Date.Now)
        a.Failures.Add(Date.Now)
        If a.Failures.Count >= MaxInvalidPasswordAttempts Then a.LockoutDate = Date.Now
        Return False
    End Function

    Public Overrides Function UnlockUser(userName As String) As Boolean
        ' An unknown name throws KeyNotFoundException here, where SqlMembershipProvider returns
        ' False.
        accounts(userName).LockoutDate = Date.MinValue
        accounts(userName).Failures.Clear()
        Return True
    End Function
End Class
