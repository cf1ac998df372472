' Shows an About dialog that displays an application's icon, caption, product name and version,
' and optionally details of one or more license clients. The constructors only store the display
' values in fields and fill the license labels at once. The Load handler applies the stored values
' to the form, replacing any that are blank with the running application's product name and
' version. The two link labels open external targets through the shell.
Imports CADTeam.Common, System.IO, BRIDAVEX.Base.Licensing, System.Runtime.InteropServices
Imports BRIDAVEX.Base.Classes


Partial Public Class frmAbout

#Region " Member Variables "

    ''' <summary>
    ''' These fields are filled by the constructors and read only in frmAbout_Load, so they take
    ''' effect when the form loads rather than at construction.
    ''' </summary>
    Private pIconLocal As Icon
    Private sFormTextLocal As String
    Private sProductNameLocal As String
    Private sProductVersionLocal As String

#End Region

#Region " Constructors "

    Public Sub New(ByVal parentForm As System.Windows.Forms.Form, ByVal LicenseClients() As LicenseClient)
        ' The form-based constructors build the caption from the localized "strAbout" text, a
        ' space and the parent's product name, then delegate to the matching explicit-value
        ' constructor.
        Me.New(parentForm.Icon, Singleton(Of LRS).Instance("strAbout", "#<strAbout>") & " " & parentForm.ProductName, parentForm.ProductName, parentForm.ProductVersion, LicenseClients)
    End Sub

    Public Sub New(ByVal parentForm As System.Windows.Forms.Form, ByVal LicenseClient As LicenseClient)
        Me.New(parentForm.Icon, Singleton(Of LRS).Instance("strAbout", "#<strAbout>") & " " & parentForm.ProductName, parentForm.ProductName, parentForm.ProductVersion, LicenseClient)
    End Sub

    Public Sub New(ByVal parentForm As System.Windows.Forms.Form)
        Me.New(parentForm.Icon, Singleton(Of LRS).Instance("strAbout", "#<strAbout>") & " " & parentForm.ProductName, parentForm.ProductName, parentForm.ProductVersion)
    End Sub

    Public Sub New(ByVal pIcon As Icon, ByVal sFormText As String, ByVal sProductName As String, ByVal sProductVersion As String, ByVal LicenseClients() As LicenseClient)
        MyBase.New()

        Dim LC As LicenseClient
        Dim sProduct As String = ""

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        pIconLocal = pIcon
        sFormTextLocal = sFormText
        sProductNameLocal = sProductName
        sProductVersionLocal = sProductVersion

        ' If no array is passed, the license labels keep their designer text.
        If (Not LicenseClients Is Nothing) Then

            ' The server version shown comes from element 0 only; if element 0 is Nothing, LC
            ' stays unset and the version falls back to an empty string.
            If (Not LicenseClients(0) Is Nothing) Then LC = LicenseClients(0)

            Dim sVersion As String = ""
            If (LC Is Nothing OrElse LC.ServerVersion Is Nothing) Then
                sVersion = ""
            Else
                sVersion = LC.ServerVersion.ToString
            End If

            ' Nothing entries are skipped, so they add no product and leave no gap in the list.
            For iLC As Integer = 0 To LicenseClients.GetUpperBound(0)
                LC = LicenseClients(iLC)

                If (Not LC Is Nothing) Then
                    ' Only element 0 sets the server label, so if element 0 is Nothing that label
                    ' keeps its designer text. The port is the shared LicenseClient.PortNumber,
                    ' not a value per client.
                    If (iLC = 0) Then lblLicenseServer.Text = LC.Server & ":" & LicenseClient.PortNumber.ToString() & " (" & sVersion & ")"
                    sProduct = sProduct & LC.Product.ToString & ", "
                End If
            Next

            ' TrimEnd removes every trailing comma and space, so products A and B give "A, B, "
            ' and then "A, B".
            lblLicenseID.Text = sProduct.TrimEnd(", ".ToCharArray)
        End If

        picLP.Visible = False
        picSMAP.Visible = True

    End Sub

    Public Sub New(ByVal pIcon As Icon, ByVal sFormText As String, ByVal sProductName As String, ByVal sProductVersion As String, ByVal LicenseClient As LicenseClient)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        pIconLocal = pIcon
        sFormTextLocal = sFormText
        sProductNameLocal = sProductName
        sProductVersionLocal = sProductVersion

        If (Not LicenseClient Is Nothing) Then
            ' Unlike the array constructor, the single-client constructor also shows the client's
            ' company.
            lblCustomerID.Text = LicenseClient.Company
            Dim sVersion As String
            If (LicenseClient.ServerVersion Is Nothing) Then
                sVersion = ""
            Else
                sVersion = LicenseClient.ServerVersion.ToString
            End If

            lblLicenseID.Text = LicenseClient.Product.ToString
            ' The label has the form "server:port (version)", with empty parentheses when the
            ' server version is Nothing.
            lblLicenseServer.Text = LicenseClient.Server & ":" & BRIDAVEX.Base.Licensing.LicenseClient.PortNumber.ToString() & " (" & sVersion & ")"
        End If

        picLP.Visible = False
        picSMAP.Visible = True
    End Sub

    Public Sub New(ByVal pIcon As Icon, ByVal sFormText As String, ByVal sProductName As String, ByVal sProductVersion As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        pIconLocal = pIcon
        sFormTextLocal = sFormText
        sProductNameLocal = sProductName
        sProductVersionLocal = sProductVersion

        picLP.Visible = False
        picSMAP.Visible = True
    End Sub

    ''' <summary>
    ''' Only the icon is stored here. The text fields stay Nothing, which Trim turns into an empty
    ''' string, so Load fills all three from Application.
    ''' </summary>
    Public Sub New(ByVal pIcon As Icon)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        pIconLocal = pIcon
        picLP.Visible = False
        picSMAP.Visible = True
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        picLP.Visible = False
        ' Every constructor hides picLP and shows picSMAP.
        picSMAP.Visible = True
    End Sub

#End Region

    '#######################################################################
    '#######################################################################
    'Events
    '#######################################################################
    '#######################################################################

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Whitespace-only values count as blank and are replaced here, while a value the caller
        ' supplied is kept.
        If Trim(sFormTextLocal) = "" Then sFormTextLocal = Singleton(Of LRS).Instance("strAbout", "#<strAbout>") & " " & System.Windows.Forms.Application.ProductName
        If Trim(sProductNameLocal) = "" Then sProductNameLocal = System.Windows.Forms.Application.ProductName
        If Trim(sProductVersionLocal) = "" Then sProductVersionLocal = System.Windows.Forms.Application.ProductVersion.ToString()

        Me.Icon = pIconLocal
        Me.Text = sFormTextLocal
        lblProductName.Text = sProductNameLocal
        txtVersion_XP.Text = sProductVersionLocal
    End Sub

    Private Sub llbURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbURL.LinkClicked
        ' Process.Start hands the address to the shell, which opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/")
    End Sub

    Private Sub llbEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbEmail.LinkClicked
        ' The mailto target opens the default mail client.
        System.Diagnostics.Process.Start("mailto:info@vendor.example")
    End Sub

End Class
