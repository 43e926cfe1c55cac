Imports Xunit
Imports ThemeManagementUI

Public Class ShowMessageTests

    ' Presses the named button (or closes the window when name is Nothing) of the next modal
    ' dialog, as a user would.
    Private Shared Sub PressWhenShown(name As String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                               If f Is Nothing Then Exit Sub
                               t.Stop()
                               If name Is Nothing Then f.Close() Else CType(f.Controls.Find(name, True)(0), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub ShowMsgReturnsTheAnswerPressedAndMessageBoxMapsItBack()
        ' YesNo puts No on Button1 and Yes on Button2.
        PressWhenShown("Button2")
        Assert.Equal(MsgBoxResult.Yes, ShowMessage.ShowMsg("Salvare il modello?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question))
        PressWhenShown("Button1")
        Assert.Equal(DialogResult.Cancel, ShowMessage.MessageBox("Salvare?", "3DMacro", MessageBoxButtons.OKCancel))
    End Sub

    <Fact>
    Public Sub TimedMessageClosesItselfAndHandsBackTheCheckBox()
        Dim dontShow As Boolean = True
        Dim r = ShowMessage.ShowMsg("Salvataggio...", MsgBoxStyle.Information, DontShowAgain:=dontShow, CBDontShowAgainVisible:=True, timer:=100)
        Assert.Equal(MsgBoxResult.Cancel, r)
        Assert.True(dontShow)
    End Sub

    <Fact>
    Public Sub FailingDialogFallsBackToThePlainMessageBoxAndReturnsItsAnswer()
        ' A Nothing prompt makes the themed dialog throw; the fallback must not re-enter it.
        PressWhenShown(Nothing)
        Assert.Equal(MsgBoxResult.Cancel, ShowMessage.ShowMsg(Nothing, MsgBoxStyle.OkCancel))
    End Sub

    <Fact>
    Public Sub MyMsgBoxReportsTheThirdButton()
        Dim dontShow As Boolean
        PressWhenShown("Button3")
        Dim r = ShowMessage.mymsgbox("Sovrascrivere?", dontShow, New Form, "Sì", "No", Nothing, "Tutti")
        Assert.Equal(ShowMessage.myMsgBoxResult.ThirdButton, r)
    End Sub
End Class
