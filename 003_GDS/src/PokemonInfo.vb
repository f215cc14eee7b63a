Public Class PokemonInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Create New 
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal data As DLL.Information)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With data
            tb_pkm_name.Text = .Name
            tb_gender.Text = .Gender
            tb_origin.Text = .Origin
            tb_otname.Text = .OTName
            tb_OTID.Text = .OTID.ToString
            tb_otsid.Text = .SID.ToString
            ' An empty nickname shows a placeholder instead. The window title uses the same test.
            tb_nickname.Text = If(.NickName = String.Empty, "No Nickname", .NickName)
            ' The value must lie within 1 to 497 or the NumericUpDown throws. EV fields allow 0 to
            ' 255, IV fields 0 to 31 and current stats 0 to 1560.
            PD_Number.Value = .DexNumber
            With .PkmEV
                EV_atk.Value = CDec(.Attack)
                EV_def.Value = CDec(.Defense)
                EV_HP.Value = CDec(.HP)
                EV_SA.Value = CDec(.Sp_Atk)
                EV_SD.Value = CDec(.Sp_Def)
                EV_Speed.Value = CDec(.Speed)
            End With
            With .PkmIV
                IV_atk.Value = CDec(.Attack)
                IV_def.Value = CDec(.Defense)
                IV_HP.Value = CDec(.HP)
                IV_SA.Value = CDec(.Sp_Atk)
                IV_SD.Value = CDec(.Sp_Def)
                IV_Speed.Value = CDec(.Speed)
            End With
            With .PkmStats
                CS_atk.Value = CDec(.Attack)
                CS_def.Value = CDec(.Defense)
                CS_HP.Value = CDec(.HP)
                CS_SA.Value = CDec(.Sp_Atk)
                CS_SD.Value = CDec(.Sp_Def)
                CS_Speed.Value = CDec(.Speed)
            End With
            ' Indexes 0 to 3 are read, so Moves needs at least four entries.
            With .Moves
                tb_move1.Text = String.Format("1: {0}", .Item(0))
                tb_move2.Text = String.Format("2: {0}", .Item(1))
                tb_move3.Text = String.Format("3: {0}", .Item(2))
                tb_move4.Text = String.Format("4: {0}", .Item(3))
            End With
            lbl_level.Text = String.Format("Level: {0}", .Level.ToString)
            ' AllowChange must be True here: OldData is only assigned further down, so the
            ' CheckedChanged handlers would dereference Nothing if they tried to restore the old
            ' value.
            AllowChange = True
            cb_fateful.Checked = .FateFulEncounter
            cb_shiny.Checked = .Shiny
            AllowChange = False
            Me.Text = If(.NickName = String.Empty, String.Format("Information on: {0}", .Name), String.Format("Information on {0} ({1})", .NickName, .Name))
            ' Holds the same ID as OldData.InternalID, which the report and download handlers use.
            PkmID = .InternalID
            OldData = data
        End With
    End Sub
    Private Property PkmID As String = String.Empty
    Private OldData As DLL.Information
    ''' <summary>
    ''' Het Mainform
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MainFormParent As MainForm
    ''' <summary>
    ''' On button confirm click
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub btn_confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_confirm.Click
        'Simple message construction with the needed information
        With MainFormParent.BC
            ' MainFormParent is not set by the constructor and must be assigned before any button
            ' is clicked. Overwrite is read from the main form at click time.
            .SendMessage(New DLL.ReservePokemon With {.ID = PkmID,
                                                      .Overwrite = MainFormParent.cb_override.Checked})
        End With
        'The most simple thing, of course XD
        Me.Close()
    End Sub
    ''' <summary>
    ''' On cancel button click
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub

    Private Property AllowChange As Boolean = False
    ''' <summary>
    ''' Don't allow change
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub cb_fateful_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_fateful.CheckedChanged
        ' Setting Checked back to the stored value raises CheckedChanged once more, but that value
        ' already matches, so the check box cannot be toggled by the user.
        If Not AllowChange Then
            cb_fateful.Checked = OldData.FateFulEncounter
        End If
    End Sub
    ''' <summary>
    ''' Don't allow change
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub cb_shiny_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_shiny.CheckedChanged
        If Not AllowChange Then
            cb_shiny.Checked = OldData.Shiny
        End If
    End Sub
    ''' <summary>
    ''' On button report click
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub btn_report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_report.Click
        Dim result As DialogResult = MessageBox.Show("Do you want to report this Pokémon?", "Report this Pokémon", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' The report is sent only after the user answers Yes. Otherwise the window stays open.
        If result = DialogResult.Yes Then
            With MainFormParent.BC
                .SendMessage(New DLL.ReportPokemon With
                                {.ID = OldData.InternalID})

            End With
            MessageBox.Show("This Pokémon has been reported. Thank you for helping keep the system clean!", "Report filed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' On download button click
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">click event arguments</param>
    ''' <remarks></remarks>
    Private Sub btn_download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_download.Click
        With MainFormParent.BC
            ' Unlike reserve and report, this leaves the window open.
            .SendMessage(New DLL.RequestPokemonInformation With {.ID = OldData.InternalID, .KeyOption = DLL.RequestPokemonInformation.Options.DP})
        End With
    End Sub
End Class
