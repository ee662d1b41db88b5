Namespace Prepaid
''' <summary>
''' Shared settings read by the report pages. Fields are Shared, so one value serves every request
''' in the application, and a change made at run time is seen by all sessions.
''' </summary>
Public Class GlobalParam
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs

    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends

    End Sub

    ''' <summary>
    ''' Must keep the "#RRGGBB" form. The pages drop the first character and read the rest as hex,
    ''' so "#507093" becomes &amp;H507093.
    ''' </summary>
    Public Shared AdminBGColor As String = "#507093"
    Public Shared AdminTableWidth As String = "90%"

    ''' <summary>
    ''' Attribute fragments meant to be appended inside a body tag, so they start with a space and
    ''' keep their quotes doubled.
    ''' </summary>
    Public Shared BodyProp As String = " bgcolor=""C8D3DC"" topmargin=""0"" leftmargin=""0"" marginheight=""0"" marginwidth=""0"" link=""003399"" vlink=""997799"" alink=""339900"""
    Public Shared BodyProp1 As String = " link=""003399"" vlink=""997799"" alink=""339900"""

    Public Shared DisabledTextColor As String = "#ececec"
    Public Shared YearType As System.Int32 = 1
    Public Shared CompanyHeader As String = "Callenor Spa"
    Public Shared AllowSelectReserveStaff As System.Boolean = True
    Public Shared AllowSelectReserveRoom As System.Boolean = False
End Class
End Namespace
