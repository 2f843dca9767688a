' Shows an about dialog whose title and version labels are filled from
' ModAssembly.CurrentAssemblyInfo when the form is constructed, while the contact and support
' labels get fixed text. Clicking the close button or most other parts of the form closes it.
Imports APD2PEP.Core
''' <summary>
''' About form
''' </summary>
Public Class FrmAbout
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' FillForm must run after InitializeComponent, because the labels it writes to are created
        ' there.
        FillForm()
        InitAppInfo()

    End Sub

    ''' <summary>
    ''' OnLoad
    ''' </summary>
    Private Sub FrmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' The close button, the form itself and the listed labels, panels and pictures all share this
    ''' handler, so clicking any of them dismisses the dialog.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click, MyBase.Click, lblAppTitle.Click, LblGrpDeveloppement.Click, flowLayoutPanel1.Click, _
     pictureBox3.Click, panel4.Click, pictureBox2.Click, LblGrpApplication.Click, lblAppVersion.Click, panel2.Click, panel3.Click, pictureBox4.Click, _
     Panel6.Click

        Me.Close()
    End Sub

    
    Private Sub BtnReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnReport.Click
        ' No report is produced; the user only sees this message.
        System.Windows.Forms.MessageBox.Show("Feature not available")
    End Sub
    ''' <summary>
    ''' Fill form with data
    ''' </summary>
    Private Sub FillForm()
        ' These values are read once at construction, so they replace any text set in the
        ' designer.
        lblAppTitle.Text = ModAssembly.CurrentAssemblyInfo.ProductName
        lblAppVersion.Text = ModAssembly.CurrentAssemblyInfo.Version.ToString()
        ' The contact and support texts are fixed literals rather than values read from the
        ' assembly.
        LblContactType.Text = "{Small Apps Project Leader}"
        LblContactName.Text = "{Application owner}"

        LblContactMail.Text = "{application.owner@domain.abc}"
        LblSupportLink.Text = "https://passerelle.example"
        LblSupportName.Text = "____@___.??"

    End Sub

    Public Sub InitAppInfo()

    End Sub
End Class
