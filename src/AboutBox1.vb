''' <summary>
''' Shows an About dialog that combines assembly metadata with values from a license object and
''' server details supplied by the caller. The caller must assign _lic, _c3dversion and _c3dtype
''' before the form loads, because the Load handler reads all three. _lic should already have read
''' its license, so that its lookups return the licensed name, organization and edition. The other
''' handlers close the dialog or open a web page through the shell.
''' </summary>
Public NotInheritable Class AboutBox1

    ''' <summary>
    ''' Source for the edition, user and organization labels; if it is Nothing when the form loads,
    ''' the Load handler fails.
    ''' </summary>
    Public _lic As CMLSLicense
    ''' <summary>
    ''' Server version and type are inserted into the server label as given, so empty strings leave
    ''' that part blank.
    ''' </summary>
    Public _c3dversion As String
    Public _c3dtype As String

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form. 
        Dim ApplicationTitle As String
        ' An empty assembly title falls back to the assembly name, with anything after its last
        ' dot removed.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        ' Initialize all of the text displayed on the About Box.

        Me.LabelProductName.Text = String.Format("{0} {1} - {2}", My.Application.Info.ProductName, My.Application.Info.Version.ToString(), _lic.ClientEdition)
        ' The edition in the product line above comes from ClientEdition, which reports DEMO
        ' whenever the license is missing or does not match this program.
        Me.LabelC3d.Text = String.Format("C3D Server {0} - {1}", _c3dversion, _c3dtype)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.TextBoxDescription.Text = My.Application.Info.Description

        Dim sDescription As String
        ' This fixed text replaces the assembly description assigned just above.
        sDescription = "This is an inexpensive, utility that can dramatically reduce the size of saved C3D files by removing unused (and unwanted) markers and analog channels. " & _
                       "Ghost Remove opens any C3D file and displays a list of marker and analog channels with unused 3D markers and analog channels already checked. " & _
                       "Processing the file to remove unwanted data channels can reduce the C3D file to a tenth of its original size thus saving space and " & _
                       "speeding file transfer and backup operations." & vbCrLf & vbCrLf
        sDescription += "Written using the Northwind Software C3Dserver and Microsoft .NET 3.5, the demo version of Ghost Remove runs slower than the " & _
                        "registered version and is limited to deleting only half of the checked files each time that it is run - the " & _
                        "registered version of Ghost Remove removes all of checked files quickly in a single pass and also (optionally) compresses " & _
                        "the parameter block for additional savings. " & vbCrLf & vbCrLf
        sDescription += "Both demo and registered versions of Ghost Remove will run faster with a registered version of the C3Dserver."
        Me.TextBoxDescription.Text = sDescription

        ' GetValue returns an empty string when the license has no such entry, and the length
        ' checks turn that into placeholder text. The same variable is then reused for the
        ' organization.
        Dim username As String = _lic.GetValue("Username")
        If username.Length <= 0 Then
            username = "No User Information"
        End If

        Me.LabelUsername.Text = username
        username = _lic.GetValue("Organization")
        If username.Length <= 0 Then
            username = "No Organization"
        End If
        Me.LabelOrg.Text = username

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both link handlers pass a fixed address to the shell, which opens it with the default
    ''' handler for that scheme.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.componentsite.example")
    End Sub
End Class
