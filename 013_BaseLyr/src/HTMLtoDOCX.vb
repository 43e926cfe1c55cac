' Converts an HTML report into a Word DOCX file in two stages. SaveOpenXml writes a small
' code;value input file to the temp folder, runs DocxMaker.exe from the application folder and
' waits for it to exit. If the target is then missing or its write time is unchanged, or any step
' throws, SaveOpenXml_alternative drives Word to open the HTML, add a footer and save as DOCX.
' Only after that fallback may the user be asked, depending on ShowEndMsg, whether to open the
' file.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class HTMLtoDOCX

    Public ShowEndMsg As Boolean = True ' Se True visualizza messaggio di conferma salvataggio

    ''' <summary>
    ''' Set only by the Word fallback; when DocxMaker produces the file, res keeps its previous
    ''' value.
    ''' </summary>
    Public res As Boolean = False

    Public Sub CreateFileFromHTML(ByVal HTMLpath As String, ByVal DOCXSavePath As String, ByVal UserName As String, ByVal SerialNo As String)
        ' SaveOpenXml takes the target path first and the HTML source second.
        Me.SaveOpenXml(DOCXSavePath, HTMLpath, UserName, SerialNo)
    End Sub

    Private Sub SaveOpenXml(ByVal targetFile As String, ByVal HtmlSourceFilePath As String, ByVal UserName As String, ByVal SerialNo As String)
        Dim OpenDocx As Boolean = False

        Try
            ' Fixed input path under the temp folder; if its folder does not exist, the
            ' StreamWriter throws and the Catch falls back to Word.
            Dim fileName As String = Path.GetTempPath() & "3dmacro\report\inputDocxMaker.in"
            If IO.File.Exists(fileName) Then
                IO.File.Delete(fileName)
            End If

            Using sw As IO.StreamWriter = New IO.StreamWriter(fileName)
                ' One code;value line per setting: 10 source, 20 target, 30 user, 40 serial, and
                ' 50 the ShowEndMsg flag, e.g. 50;True.
                sw.WriteLine("10;" & HtmlSourceFilePath)
                sw.WriteLine("20;" & targetFile)
                sw.WriteLine("30;" & UserName)
                sw.WriteLine("40;" & SerialNo)
                If Me.ShowEndMsg Then
                    sw.WriteLine("50;" & Boolean.TrueString)
                Else
                    sw.WriteLine("50;" & Boolean.FalseString)
                End If
            End Using

            ' If DocxMaker.exe is absent from the startup folder, Start throws and the Catch takes
            ' over.
            Dim docxMakerPath As String = My.Computer.FileSystem.CombinePath(System.Windows.Forms.Application.StartupPath, "DocxMaker.exe")

            ' For a missing file this returns a fixed placeholder time, so a file that DocxMaker
            ' newly creates still counts as changed.
            Dim oldStamp As DateTime = IO.File.GetLastWriteTimeUtc(targetFile)

            Using DocxMaker As System.Diagnostics.Process = New System.Diagnostics.Process
                DocxMaker.StartInfo = New System.Diagnostics.ProcessStartInfo(docxMakerPath)
                DocxMaker.Start()
                ' Blocks until DocxMaker exits. Success is judged by targetFile existing
                ' afterwards with a write time different from the one it had before.
                DocxMaker.WaitForExit()
            End Using

            ' The fallback runs when the target is missing or still carries the old write time.
            ' When DocxMaker did write it, this method shows nothing, since the message choice
            ' went to DocxMaker as code 50.
            If Not IO.File.Exists(targetFile) OrElse IO.File.GetLastWriteTimeUtc(targetFile) = oldStamp Then
                res = SaveOpenXml_alternative(WdSaveFormat.wdFormatXMLDocument, HtmlSourceFilePath, targetFile, UserName, SerialNo)
                If res AndAlso Me.ShowEndMsg Then
                    OpenDocx = ThemeManagementUI.ShowMessage.ShowMsg("Il documento è stato salvato correttamente in " & targetFile & " . Desideri aprire il file?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes
                End If
                If OpenDocx Then
                    ' ** Apertura documento salvato in .DOCX **
                    Try
                        ' Failures while launching the saved file are ignored here.
                        Using ProcessDoc As System.Diagnostics.Process = New System.Diagnostics.Process
                            ProcessDoc.StartInfo = New System.Diagnostics.ProcessStartInfo(targetFile)
                            ProcessDoc.Start()
                        End Using
                    Catch
                    End Try
                End If
            End If

        Catch
            ' Any exception raised in the Try ends here; unlike the branch above, an error while
            ' opening the saved file is not caught and reaches the caller.
            res = SaveOpenXml_alternative(WdSaveFormat.wdFormatXMLDocument, HtmlSourceFilePath, targetFile, UserName, SerialNo)
            If res AndAlso Me.ShowEndMsg Then
                OpenDocx = ThemeManagementUI.ShowMessage.ShowMsg("Il documento è stato salvato correttamente in " & targetFile & " . Desideri aprire il file?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes
            End If
            If OpenDocx Then
                ' ** Apertura documento salvato in .DOCX **
                Using ProcessDoc As System.Diagnostics.Process = New System.Diagnostics.Process
                    ProcessDoc.StartInfo = New System.Diagnostics.ProcessStartInfo(targetFile)
                    ProcessDoc.Start()
                End Using
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only after SaveAs, Close and Quit all succeed. Any exception quits Word without
    ''' saving, reports the details and returns False.
    ''' </summary>
    Private Function SaveOpenXml_alternative(ByVal fileFormat As WdSaveFormat, ByVal HtmlSourceFilePath As String, ByVal targetFile As String, ByVal UserName As String, ByVal SerialNo As String) As Boolean
        Dim app As Word.Application = Nothing

        Try

            app = New Word.Application()
            Dim doc As Word.Document = Nothing
            Dim miss As Object = System.Reflection.Missing.Value
            doc = app.Documents.Add(miss, miss, miss, miss)
            app.Visible = False
            Dim objOpt2 As Object = miss ' true si può passare anche una stringa vuota
            Dim format As Boolean = False
            Dim objConv2 As Object = miss
            ' Documents.Open takes positional arguments: after the file name come
            ' ConfirmConversions (Missing) and ReadOnly (False), and Missing leaves the rest at
            ' Word's defaults.
            doc = app.Documents.Open(HtmlSourceFilePath, objOpt2, format, miss, miss,
                     miss, miss, miss,
                     miss, miss, miss, miss,
                     miss, miss, miss, miss)

            'Aggiungo linea sottile e numero di pagina al footer
            For Each myWordSection As Word.Section In doc.Sections

                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Font.Size = 10
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Fields.Add(myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range, Microsoft.Office.Interop.Word.WdFieldType.wdFieldPage)
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphRight
                ' Adds a new paragraph after the page number. The following lines act on it
                ' through Paragraphs.Last: the name and licence text, a horizontal line and left
                ' alignment.
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Characters.Last.InsertParagraphAfter()
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Last.Range.Font.Size = 10
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Last.Range.InsertAfter(UserName & " (Licenza: " & SerialNo & ")")

                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Last.Range.InlineShapes.AddHorizontalLineStandard()
                myWordSection.Footers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Last.Range.ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphLeft
            Next myWordSection

            ' Word collections are 1-based. Linked pictures are set to be saved inside the
            ' document, so the DOCX does not depend on image files beside the HTML.
            For i As Integer = 1 To doc.InlineShapes.Count
                If doc.InlineShapes(i).LinkFormat IsNot Nothing Then
                    If Not doc.InlineShapes(i).LinkFormat.SavePictureWithDocument Then
                        doc.InlineShapes(i).LinkFormat.SavePictureWithDocument = True
                    End If
                End If
            Next i

            doc.SaveAs(targetFile, fileFormat)
            doc.Close(miss, miss, miss)
            app.Quit(miss, miss, miss)
            Return True

        Catch ex As Exception
            ' Word was started by this method, so it is quit without saving; errors from Quit
            ' itself are ignored.
            If app IsNot Nothing Then
                Try
                    app.Quit(WdSaveOptions.wdDoNotSaveChanges, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
                Catch
                End Try
            End If
            Dim format As String = ".DOCX"
            ' Only the PDF format changes the label; the wdFormatXMLDocument passed by SaveOpenXml
            ' shows .DOCX.
            If fileFormat = WdSaveFormat.wdFormatPDF Then
                format = ".PDF"
            End If
            ThemeManagementUI.ShowMessage.ShowMsg("Errore durante la conversione del file HTML in " & format & ". Contattare l'Assistenza DrareVik riportando il contenuto del presente messaggio. Error: " & ex.ToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Return False
        End Try
    End Function

End Class
