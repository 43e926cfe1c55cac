Imports System.Windows.Forms
Imports Xunit
Imports _3DMCore

Public Class MasonryMaterialTests

    ' Reinforced plaster on one face (a Dalteren reinforced plaster template, as SetReinfProperty
    ' applies it) of a dressed-stone wall, whose beta coefficients are 1.0 in compression and 1.3
    ' in tension. The existing tensile strength fmt 0.01 enters with the tensile beta: 1.3 x 0.01
    ' plus the plaster's share 0.15 x 3 / 40 + 230 x (0.15 / 1000) / (6.6 x 40) = 0.0113807,
    ' so 0.0243807 kN/cm², in both directions.
    <Fact>
    Public Sub PlasterOnDressedStoneRaisesTheTensileStrengthByTheTensileBeta()
        Using f As New Form
            Dim m As Model = NewModel(f)
            m.DefaultModel()
            Dim mat As New MasonryMaterial("Pietra", m, False)
            mat.fmt = 0.01F
            Dim fib As New FibersTemplate("Rete", m, "", "", True, FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato)
            fib.TipoSemplificato = BaseLyr.TipoMuroDalterenEnum.PietraLavorata
            fib.SetTipoDiIntervento(FibersTemplate.FBNET_TIPO_DI_INTERVENTO.IntonacoArmatoSuUnaFaccia)
            fib.FBNET_Malta_ftint = 0.15F
            fib.FBNET_Malta_tint = 3
            fib.FBNET_Malta_Eint = 1000
            fib.FBNET_Maglia_EAr = 230
            fib.FBNET_Maglia_Pr = 6.6F
            fib.IsLimited_fmt = False
            mat.SetDalterenIntonacoArmatoProperties(fib, 40)
            Assert.Equal(0.0243807F, mat._fmtVer, 5)
            Assert.Equal(0.0243807F, mat._fmtOr, 5)
        End Using
    End Sub

End Class
