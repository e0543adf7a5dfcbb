''' <summary>
''' The user name and password layout that the small login (LoginSm) and the service login
''' (LoginCtl) share; each sets its name and title and checks the password its own way.
''' </summary>
Public Class LoginBox
End Class
