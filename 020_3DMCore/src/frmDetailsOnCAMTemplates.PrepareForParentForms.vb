' Four Prepare overloads record which kind of parent form (edit templates, load type, masonry
' material or frame section) opened this form, then pass the model and case on to the two-argument
' Prepare. Each overload sets its own parent field and clears the other three, so at most one
' parent reference is set after any call.
Partial Public Class frmDetailsOnCAMTemplates
    Inherits ThemeManagementUI.FormBase


    ' Prepare emulating Form.Show Method
    Public Overloads Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As CaseToPrepareType, ByVal ParentForm_ As frmEditTemplates)
        ' Clearing the other three fields drops any parent left by an earlier Prepare call from a
        ' different kind of form.
        ParentFormEditTemplates = ParentForm_
        ParentFormLoadType = Nothing
        ParentFormMasonryMaterial = Nothing
        ParentFormFrameSection = Nothing

        ' The parent fields are set before delegating, so they are already in place when the
        ' two-argument Prepare runs.
        Prepare(m, CaseToPrepare)

    End Sub

    ' Prepare emulating Form.Show Method
    Public Overloads Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As CaseToPrepareType, ByVal ParentForm_ As frmLoadType)
        ' The same pattern as above, keyed to a load type parent.
        ParentFormLoadType = ParentForm_
        ParentFormEditTemplates = Nothing
        ParentFormMasonryMaterial = Nothing
        ParentFormFrameSection = Nothing

        Prepare(m, CaseToPrepare)

    End Sub


    ' Prepare emulating Form.Show Method
    Public Overloads Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As CaseToPrepareType, ByVal ParentForm_ As frmMasonryMaterial)
        ParentFormMasonryMaterial = ParentForm_
        ParentFormLoadType = Nothing
        ParentFormEditTemplates = Nothing
        ParentFormFrameSection = Nothing

        Prepare(m, CaseToPrepare)

    End Sub


    ' Prepare emulating Form.Show Method
    Public Overloads Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As CaseToPrepareType, ByVal ParentForm_ As frmFrameSection)
        ParentFormFrameSection = ParentForm_
        ParentFormEditTemplates = Nothing
        ParentFormMasonryMaterial = Nothing
        ParentFormLoadType = Nothing

        ' The frame section parent is stored before delegating, as in the other overloads.
        Prepare(m, CaseToPrepare)

    End Sub

End Class
