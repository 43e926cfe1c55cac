Partial Public Class RegulationITA03

    ''' <summary>
    ''' The construction class chosen in the site settings (frmModelSettings ComboBox10, items I, II
    ''' and III); None is no choice (SelectedIndex -1). Each class sets the importance factor I, II
    ''' or III.
    ''' </summary>
    Public Enum ConstructionType
        None = -1
        StruttureProvvisorie = 0
        ComponentiSostituibili = 1
        OpereSicurezza = 2
    End Enum

End Class
