''' <summary>
''' Link with OpenOffice.org Calc, driven late-bound through its service manager (CreateObject).
''' </summary>
Public Class classOpenOffice

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Tests the link: starts Calc with a new spreadsheet, or says that it cannot be started.
    ''' </summary>
    Public Sub Test()
        Try
            Dim objServiceManager As Object = CreateObject("com.sun.star.ServiceManager")
            Dim objDesktop As Object = objServiceManager.createInstance("com.sun.star.frame.Desktop")
            Dim objArguments() As Object = {}
            objDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, objArguments)
        Catch ex As Exception
            MsgBox("OpenOffice.org Calc could not be started.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
