' Members of RegulationEU that the report (012, Report3DMacro) reads.
Partial Public Class RegulationEU

    ''' <summary>
    ''' 0 when the three limit states share one PGA (ag_DL = ag_SD = ag_NC), else 1.
    ''' </summary>
    Public ReadOnly Property OptionSamePGA As Integer
        Get
            Return If(ag_DL = ag_SD AndAlso ag_SD = ag_NC, 0, 1)
        End Get
    End Property

    ''' <summary>
    ''' Centre of mass of the floor at a level, from the centroid of its floor body: "x; y" when
    ''' brief, else "CM = (x; y)". Empty for a level with no floor body.
    ''' </summary>
    Public Function GetCMString(level As TDBFloorLevel, brief As Boolean) As String
        If level Is Nothing OrElse level.Body Is Nothing Then Return ""
        Dim s As String = BaseLyr.UtilBase.FormatStd(level.Body.xG) & "; " & BaseLyr.UtilBase.FormatStd(level.Body.yG)
        Return If(brief, s, "CM = (" & s & ")")
    End Function

End Class
