Partial Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ucStep As _3DMCore.UnitsControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxTabCND As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxF_CD As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxNmaxCD As System.Windows.Forms.PictureBox
    Friend WithEvents UnitsControlEc8_F As _3DMCore.UnitsControl
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxF_CND As System.Windows.Forms.PictureBox
    Friend WithEvents UnitsControlEc8_Nmax As _3DMCore.UnitsControl
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxNmaxCND As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTabCD As System.Windows.Forms.PictureBox
    Friend WithEvents UnitsControlEc8_M As _3DMCore.UnitsControl
    Friend WithEvents UnitsControlEc8_V As _3DMCore.UnitsControl
    Friend WithEvents UnitsControlEc8_N As _3DMCore.UnitsControl
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlEC8_Ng As _3DMCore.UnitsControl
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlEC8_Ro As _3DMCore.UnitsControl
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlEC8_av As _3DMCore.UnitsControl
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlEC8_ag As _3DMCore.UnitsControl
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents UnitsControlEC8_Grd As _3DMCore.UnitsControl
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LabelEc8F1 As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxEc8Error As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBoxOmogeneo As System.Windows.Forms.RichTextBox

    Public Sub New(rA_ As _3DMGeoCore.ReportSLUgeoA)
        InitializeComponent()
        rA = rA_
        prepare()
        InitDictionary()
        LabelIdFondazione.Text = rA.NomeFondazione
        ucB.Assign(rA.B, True, -2)
        ucL.Assign(rA.L, True, -2)
        ucD.Assign(rA.D, True, -2)
        ucB1.Assign(rA.B1, True, -2)
        ucL1.Assign(rA.L1, True, -2)
        ucCoesione.Assign(rA.c, True, -2)
        ucPhi.Assign(rA.phi, True, 6)
        If rA.phi = 0.0F Then
            LabelCoesioneCD1.Visible = False
            LabelAttrCD.Visible = False
        Else
            LabelCoesioneCND1.Visible = False
            LabelCoesioneCND2.Visible = False
            LabelAttrCND.Visible = False
        End If
        If rA.Omogeneizzato Then
            LabelOmogeneo.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg001") & vbCrLf & lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg002")
        Else
            LabelOmogeneo.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg003") & vbCrLf & lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg004")
        End If
        RichTextBoxOmogeneo.Text = DirectCast(rA, _3DMCore.PastableFormat).Name
        LabelFalda.Text = rA.Falda
        If rA.Falda = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg005") Then
            DirectCast(ucFalda, System.Windows.Forms.Control).Visible = False
            Label23.Visible = False
        Else
            ucFalda.Assign(rA.ProfonditaFalda, True, -2)
        End If
        ucStep.Assign(CSng(rA.NStep), True, 6)
        ucNsd.Assign(rA.Nsd, True, -2)
        uc_Nsd.Assign(rA.Nsd, True, -2)
        uc_q.Assign(rA.Nsd / (rA.B * rA.L), True, -2)
        uc_qSd.Assign(rA.Nsd / (rA.B * rA.L), True, -2)
        ucVB.Assign(rA.Vb, True, -2)
        ucVL.Assign(rA.Vl, True, -2)
        ucMB.Assign(rA.Mb, True, -2)
        ucML.Assign(rA.Ml, True, -2)
        LabelCondizione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg006") & rA.Condizione
        LabelCombinazione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg007") & rA.CoeffSic
        If DirectCast(DirectCast(rA, _3DMCore.PastableFormat).Model.ThirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo), _3DMGeoCore.ModelGeo).CalcoloCapPortRalsalix = _3DMGeoCore.ModelGeo.CalcoloCapPortRalsalixEnum.EC8 AndAlso rA.formula = 9 Then
            TabPage2.Text = "Dettagli della verifica EC8"
            GroupBox13.Visible = False
            SplitContainer1.Panel1Collapsed = True
            SplitContainer1.Panel2Collapsed = False
            If rA.CD Then
                PictureBoxF_CND.Visible = False
                PictureBoxNmaxCND.Visible = False
                PictureBoxTabCND.Visible = False
            Else
                PictureBox9.Visible = False
                Label81.Visible = False
                DirectCast(UnitsControlEC8_Ng, System.Windows.Forms.Control).Visible = False
                PictureBoxF_CD.Visible = False
                PictureBoxNmaxCD.Visible = False
                PictureBoxTabCD.Visible = False
            End If
            LabelEc8F1.BackColor = System.Drawing.Color.WhiteSmoke
            If rA.CodeError = _3DMGeoCore.ReportSLUgeoA.CodeErrorEnum.InvalidFormulation Then
                LabelEc8F1.Text = "---"
                RichTextBoxEc8Error.Visible = True
                RichTextBoxEc8Error.Text = "Formulazione non valida (cfr. Appendice F, EC8-5):"
                If rA.CD AndAlso rA.phi = 0.0F Then
                    RichTextBoxEc8Error.Text &= " Terreno non coesivo con angolo Phi = 0°"
                End If
                If Not rA.CD AndAlso rA.c = 0.0F Then
                    RichTextBoxEc8Error.Text &= " Terreno coesivo con coesione c = 0"
                End If
                If rA.EC8_N > rA.EC8_N_ValueMax Then
                    RichTextBoxEc8Error.Text &= " N = " & rA.EC8_N.ToString("F2") & " > " & rA.EC8_N_ValueMax.ToString("F2")
                End If
                If Not rA.CD Then
                    If rA.EC8_V > 1.0F Then
                        RichTextBoxEc8Error.Text &= " V = " & rA.EC8_V.ToString("F2") & " > 1"
                    End If
                    If rA.EC8_V < -1.0F Then
                        RichTextBoxEc8Error.Text &= " V = " & rA.EC8_V.ToString("F2") & " < -1"
                    End If
                End If
            Else
                LabelEc8F1.Text = rA.EC8_F1.ToString("F2")
                RichTextBoxEc8Error.Visible = True
                RichTextBoxEc8Error.ForeColor = System.Drawing.Color.Black
                If rA.EC8_F1 > 0.0F Then
                    Label20.Text = "> 0"
                    RichTextBoxEc8Error.Text = "Verifica non soddisfatta"
                Else
                    RichTextBoxEc8Error.Text = "Verifica soddisfatta"
                End If
                RichTextBoxEc8Error.Text &= " (cfr. appendice F - UNI EN 1998-5:2005)"
            End If
            UnitsControlEc8_N.Assign(rA.EC8_N, True, -2)
            UnitsControlEc8_V.Assign(rA.EC8_V, True, -2)
            UnitsControlEc8_M.Assign(rA.EC8_M, True, -2)
            UnitsControlEC8_Ro.Assign(rA.EC8_Ro, True, -4)
            UnitsControlEC8_Grd.Assign(rA.EC8_Grd, True, -4)
            UnitsControlEC8_ag.Assign(rA.EC8_Ag, True, -4)
            UnitsControlEC8_av.Assign(rA.EC8_Av, True, -4)
            UnitsControlEc8_F.Assign(rA.EC8_F, True, -4)
            UnitsControlEc8_Nmax.Assign(rA.EC8_Nmax, True, -4)
            UnitsControlEC8_Ng.Assign(rA.Ng, True, -4)
        Else
            TabPage2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "TabPage2", "Text", "Controls")
            GroupBox13.Visible = True
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.Panel2Collapsed = True
            ucNg.Assign(rA.Ng, True, -4)
            ucNc.Assign(rA.Nc, True, -4)
            ucNq.Assign(rA.Nq, True, -4)
            ucBeta.Assign(rA.beta, True, -2)
            ucGg.Assign(rA.Gg, True, -4)
            ucGc.Assign(rA.Gc, True, -4)
            ucGq.Assign(rA.Gq, True, -4)
            ucAlpha.Assign(rA.alpha, True, -2)
            ucBg.Assign(rA.Bg, True, -4)
            ucBc.Assign(rA.Bc, True, -4)
            ucBq.Assign(rA.Bq, True, -4)
            ucIg.Assign(rA.Ig, True, -4)
            ucIc.Assign(rA.Ic, True, -4)
            ucIq.Assign(rA.Iq, True, -4)
            ucDg.Assign(rA.Dg, True, -4)
            ucDc.Assign(rA.Dc, True, -4)
            ucDq.Assign(rA.Dq, True, -4)
            ucSg.Assign(rA.Sg, True, -4)
            ucSc.Assign(rA.Sc, True, -4)
            ucSq.Assign(rA.Sq, True, -4)
            LabelTipoRottura.Text = rA.TipoRottura
            ucG.Assign(rA.G, True, -2)
            ucIr.Assign(rA.Ir, True, -2)
            ucIrCritico.Assign(rA.IrCritico, True, -2)
            ucPg.Assign(rA.Pg, True, -4)
            ucPc.Assign(rA.Pc, True, -4)
            ucPq.Assign(rA.Pq, True, -4)
            ucAmax.Assign(rA.Amax, True, -2)
            ucBetaS.Assign(rA.betaS, True, -2)
            ucKhi.Assign(rA.Khi, True, -2)
            ucKhk.Assign(rA.Khk, True, -2)
            ucZg.Assign(rA.Zg, True, -4)
            ucZc.Assign(rA.Zc, True, -4)
            ucZq.Assign(rA.Zq, True, -4)
        End If
        If rA.CodeError = _3DMGeoCore.ReportSLUgeoA.CodeErrorEnum.none Then
            If Single.IsNaN(rA.Fs) Then
                ucFs.Assign(Single.PositiveInfinity, True, 6)
            ElseIf rA.Fs < 100.0F Then
                ucFs.Assign(CSng(Math.Round(CDbl(rA.Fs), 2)), True, 6)
            Else
                ucFs.Assign(Single.PositiveInfinity, True, 6)
            End If
        End If
        uc_qRd.Assign(rA.NrdTensione, True, -2)
        uc_Nrd.Assign(rA.Nrd, True, -2)
        LabelVerifica.Text = rA.Verifica
        LabelTipoRottura2.Text = rA.TipoRottura
        If rA.FsGauge < 1.0F Then
            LabelMinore.Text = ">"
            LabelMinore2.Text = ">"
            LabelVerifica.ForeColor = System.Drawing.Color.Red
        End If
        CGauge1.GoToValue(rA.Fs * 100.0F)
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
End Class
