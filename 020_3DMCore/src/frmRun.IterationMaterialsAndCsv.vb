' Part of the run form that handles work between and after solver iterations: it puts backed-up
' materials and sections back into the model, writes a renamed CSV copy that flags aborted
' iterations, and writes license details to a log in the work folder. It also declares two enums
' and five delegate types.
Option Strict Off
Option Explicit On

Imports BaseLyr
Partial Public Class frmRun
  Inherits ThemeManagementUI.FormBase

  ''' <summary>
  ''' Restores each material family only when its marker array starts with the matching tag (Cls,
  ''' Acc, Mur), matching backups to model entries by name, so every backup name must exist in the
  ''' model.
  ''' </summary>
  Private Sub RestoreMaterialsInIteration(ByVal ConcreteMaterialsbk As PastableFormatCollection, ByVal SteelMaterialsbk As PastableFormatCollection, ByVal MasonryMaterialsbk As PastableFormatCollection, ByVal FrameSectionsbk As PastableFormatCollection)

    If Me.model.NumOfWorkPath <= 0 Then Return

    Dim ModifyFrameSections As Boolean = False
    '  copio materiali x Cls
    If Not Me.clsmod Is Nothing AndAlso Me.clsmod(0) = "Cls" Then
      For Each pastableformat As ConcreteMaterial In ConcreteMaterialsbk
        Dim cmat As ConcreteMaterial = Me.model.Elements.ConcreteMaterials.FindByName(pastableformat.Name)
        ' Both the material and its Copy object are restored from the backup.
        cmat.CopyFrom(pastableformat)
        cmat.Copy.CopyFrom(pastableformat.Copy)
        ModifyFrameSections = True
      Next
    End If
    '  copio materiali x Acc
    If Not Me.accmod Is Nothing AndAlso Me.accmod(0) = "Acc" Then
      For Each pastableformat As SteelMaterial In SteelMaterialsbk
        Dim smat As SteelMaterial = Me.model.Elements.SteelMaterials.FindByName(pastableformat.Name)
        smat.CopyFrom(pastableformat)
        smat.Copy.CopyFrom(pastableformat.Copy)
        ModifyFrameSections = True
      Next
    End If
    '   copio materiali per muratura
    If Not Me.murmod Is Nothing AndAlso Me.murmod(0) = "Mur" Then
      For Each pastableformat As MasonryMaterial In MasonryMaterialsbk
        Dim mat As MasonryMaterial = Me.model.Elements.MasonryMaterials.FindByName(pastableformat.Name)
        mat.CopyFrom(pastableformat)
        mat.Copy.CopyFrom(pastableformat.Copy)
      Next
    End If

    ' Sections are restored only if at least one concrete or steel material was; masonry changes
    ' alone skip them.
    If Not ModifyFrameSections Then Return
    '     copio sezioni
    For Each pastableformat As Section In FrameSectionsbk
      Dim mat As Section = Me.model.Elements.FrameSections.FindByName(pastableformat.Name)
      mat.CopyFrom(pastableformat)
      mat.Copy.CopyFrom(pastableformat.Copy)
    Next

  End Sub
  Public Sub ProcessAndCopyCsv(originalFilePath As String, abortedIteration As Boolean())
    Dim numAborted As Integer = 0
    For Each aborted As Boolean In abortedIteration
      If aborted Then numAborted += 1
    Next

    ' When nothing was aborted, the user is told and no file is written.
    If numAborted = 0 Then
      ThemeManagementUI.ShowMessage.ShowMsg("Tutte le iterazioni del solutore sono andate a buon fine. Nessuna analisi da rilanciare.", MsgBoxStyle.Information, "3DMacro")
      Exit Sub
    End If

    Dim directoryPath As String = System.IO.Path.GetDirectoryName(originalFilePath)
    Dim fileNameWithoutExtension As String = System.IO.Path.GetFileNameWithoutExtension(originalFilePath)
    Dim fileExtension As String = System.IO.Path.GetExtension(originalFilePath)

    ' The copy sits beside the original with the aborted count added, e.g. results.csv with 3
    ' aborted becomes results_3.csv.
    Dim newFileName As String = $"{fileNameWithoutExtension}_{numAborted}{fileExtension}"
    Dim newFilePath As String = System.IO.Path.Combine(directoryPath, newFileName)

    Dim originalData As List(Of String) = System.IO.File.ReadAllLines(originalFilePath).ToList()
    Dim separator As String = ";"

    'Determina il separatore
    If originalData.Count > 0 Then
      Dim firstLine As String = originalData(0)
      Dim semicolonCount As Integer = firstLine.Length - firstLine.Replace(";", "").Length
      Dim commaCount As Integer = firstLine.Length - firstLine.Replace(",", "").Length

      ' The comma wins only with strictly more occurrences in the first line; ties and an empty
      ' file keep the semicolon.
      If commaCount > semicolonCount Then
        separator = ","
      End If
    End If

    Dim abortedIterationString As String = ""
    ' Modifica riga 5 
    If originalData.Count >= 5 Then
      Dim fifthRow As List(Of String) = originalData(4).Split(New String() {separator}, StringSplitOptions.None).ToList()

      ' Assicurarsi che ci siano abbastanza colonne riempendo con stringhe vuote
      While fifthRow.Count <= 13
        fifthRow.Add("") ' Aggiungi stringhe vuote per far sì che il numero di colonne copra l'indice massimo richiesto
      End While

      ' Una colonna per iterazione, dagli indici da 3 a 13 inclusi
      For i As Integer = 0 To Math.Min(11, abortedIteration.Length) - 1
        ' Calcola l'indice di colonna
        Dim ColumnIndex As Integer = 3 + i ' Indice base 3

        ' Imposta il flag di iterazione interrotta
        fifthRow(ColumnIndex) = If(abortedIteration(i), "1", "0")
        ' Only the first 11 iterations get a column and appear in the version list, though
        ' numAborted counts them all; e.g. {False, True, True} writes 0, 1, 1 into columns 3 to 5
        ' and builds "01, 02, ".
        abortedIterationString = abortedIterationString & If(abortedIteration(i), i.ToString.PadLeft(2, "0") & ", ", "")
      Next
      ' Riassembla la riga modificata
      originalData(4) = String.Join(separator, fifthRow)
    End If

    ' Salva la nuova versione del file CSV
    System.IO.File.WriteAllLines(newFilePath, originalData)
    ' Replaces the trailing comma and space with a period, giving "01, 02.".
    If abortedIterationString.Length >= 2 Then abortedIterationString = abortedIterationString.Remove(abortedIterationString.Length - 2) & "."
    ThemeManagementUI.ShowMessage.ShowMsg("Individuate " & numAborted.ToString & " iterazioni interrotte. Dovranno essere rilanciate le analisi delle versioni: " & abortedIterationString, MsgBoxStyle.Information, "3DMacro")

  End Sub
  Private Sub LicInfo(WorkPath As String)
    ' The log is rebuilt from scratch in the work folder each time.
    If My.Computer.FileSystem.FileExists(WorkPath + "\licinfo.log") Then
      My.Computer.FileSystem.DeleteFile(WorkPath + "\licinfo.log")
    End If
    Dim w As New IO.StreamWriter(WorkPath + "\licinfo.log")
    ' Twelve lines in fixed order: user name, serial number, version code, update flag, then eight
    ' add-on flags; the order is the file's only structure.
    w.WriteLine(Me.model.UserInfo.UserName)
    w.WriteLine(Me.model.UserInfo.SerialNo)
    w.WriteLine(Me.model.UserInfo.VersionCode.ToString)
    w.WriteLine(Me.model.UserInfo.UpdateAllowed)
    w.WriteLine(Me.model.UserInfo.VulnerabilityAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.MixedStructuresAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.CAMAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.OutOfPlaneAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.GeoAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.DispAddOn.ToString)
    w.WriteLine(Me.model.UserInfo.EUAddOn.ToString)
    w.WriteLine(Me.model.UserInfo._3DAddOn.ToString)
    w.Close()


  End Sub
  Public Enum LogRecordTypeEnum
    AfterAnalysis = 0
  End Enum

  Public Enum CurrentAnalysisTypeEnum
    ''' <summary>
    ''' Unknown comes first, so it is the default value 0 of an unset field of this type.
    ''' </summary>
    Unknown
    AUStaticForcePhase
    AUStaticDisplacementPhase
  End Enum
  Public Delegate Sub SubFrm1(ByVal model As Model, ByVal code As Integer, ByVal s1 As String, ByVal s2 As String)
  Public Delegate Sub SubFrm2(ByVal AnName As String, ByVal nSteps As Integer, ByVal ExecCode As Integer, ByVal EndCode As Integer)
  Public Delegate Sub SubFrm3(ByVal AnName As String, ByVal nSteps As Integer)
  Public Delegate Sub SubFrm4(ByVal an As String, ByVal type As String, ByVal ci As String, ByVal s As String, ByVal nsteps As Integer, ByVal check As Boolean)
  Public Delegate Sub SubFrm5(ByVal FrameId As Integer, ByVal N As Single)
End Class
