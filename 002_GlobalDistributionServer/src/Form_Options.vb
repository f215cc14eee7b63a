''' <summary>
''' Options window for a running GDS: hovering over a control puts its help text in
''' rtb_descriptions, each button click calls the matching GDS method, and the uploads checkbox both
''' shows and sets GDS.EnableUploads. The checkbox is filled from the GDS on Load, and the Loading
''' flag keeps that first fill from being written back.
''' </summary>
Public Class Form_Options

    Public Property CTS As GDS

    ''' <summary>
    ''' Stays True until Load has copied EnableUploads into the checkbox, so the CheckedChanged
    ''' raised by that copy does not run the GDS setter and log an extra 'Uploads are now' line when
    ''' the window opens.
    ''' </summary>
    Private Loading As Boolean = True

    Sub New(ByRef CTS As GDS)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.CTS = CTS

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btn_textfiles_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_textfiles.MouseEnter
        rtb_descriptions.Text = "Quickly generate 'Server Verified' Text Files for the \PokemonFiles\ directory." & Environment.NewLine & _
            "This will also delete all current Text Files inside the \TextFiles\ directory as well."
    End Sub

    ''' <summary>
    ''' Moving onto the form's own surface, off every control, resets the help panel to its default
    ''' prompt.
    ''' </summary>
    Private Sub Form_Options_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        rtb_descriptions.Text = "Mouseover a Button to see more information on it."
    End Sub

    Private Sub btn_textfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_textfiles.Click
        ' Runs synchronously inside the click handler, so the window waits while the GDS deletes
        ' the text files and processes every .pkm file.
        CTS.CreateTextFiles()
    End Sub

    Private Sub btn_refresh_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_refresh.MouseEnter
        rtb_descriptions.Text = "Forces a refresh on the Search Engine."
    End Sub

    Private Sub btn_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_refresh.Click
        CTS.RefreshSearcher()
    End Sub

    Private Sub btn_print_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_print.MouseEnter
        rtb_descriptions.Text = "Print to the log the size of the Search Engine."
    End Sub

    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        CTS.GetSearchSize()
    End Sub

    Private Sub cb_uploads_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_uploads.CheckedChanged
        If Loading Then Exit Sub
        ' After loading, each toggle goes straight to the GDS setter, which also logs the new
        ' state.
        CTS.EnableUploads = cb_uploads.Checked
    End Sub

    Private Sub Form_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cb_uploads.Checked = CTS.EnableUploads
        Loading = False
    End Sub

    Private Sub cb_uploads_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_uploads.MouseEnter
        rtb_descriptions.Text = "Allows or disallows uploads from the Global Distribution Clients. This does -NOT- affect the Global Trade Server which only accepts uploads when Receive Mode is enabled."
    End Sub
End Class
