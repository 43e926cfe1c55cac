Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Imports ThemeManagementUI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSectionBuilder
    Inherits ThemeManagementUI.FormBase


    '    Scelta sezione di calcolo 

    '    La sezione di calcolo è un'entità costituita da un insieme di shape (da FibreSectionCore) 
    '    oppure composta. Lo possono essere anche le sue parti. Ad ogni shape è associato un uid.



    'Strutture dati coinvolte

    '    Workspace: Database hashtable di SBSection 
    '               cioè dell'oggetto aggregato principale
    'NB Le scale, griglie ecc sono proprietà di FormsManager nei lay e visibili dappertutto 

    'SBSection: entità aggregata principale, contiene SBShape e SBRegions. 
    '           Tutte queste possono contenere parti o gruppi created from their Owner.
    '           Ovviamente il Section Builder crea una nuova Sezione 


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes every control field reachable from any code in the same assembly, not only from
    ''' this form. WithEvents means that assigning a new control to a field moves its Handles-bound
    ''' handlers to that control, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents CalcestruzzoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The numbered text box names say nothing about their content. A ToolStripTextBox exposes its
    ''' content as a String through Text, so any number typed into one must be parsed, and an empty
    ''' or non-numeric entry must be handled by the reader.
    ''' </summary>
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents RettangoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArmaturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FibreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox2 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripTextBox3 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AggiungiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiRegioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripTextBox4 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AggiungiToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox5 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripTextBox6 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripTextBox7 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripTextBox8 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripTextBox9 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AggiungiToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox10 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnalizzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SforzoNormaleFissatoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The name ends in MenuItem, but the type is ToolStripTextBox, so the value comes from its
    ''' Text and it has no Click behaviour of a menu item. The same holds for every field below
    ''' whose name ends in MenuItem but whose type is ToolStripTextBox.
    ''' </summary>
    Friend WithEvents NToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ImponiDeformataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YAsseNeutroToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CurvaturaToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AnalizzaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DominioMNToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImponiDeformataESforzoNormaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NToolStripMenuItem1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CurvaturaToolStripMenuItem1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AnalizzaToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiungiSuLineaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These six text boxes are typed like the others, so their inputs also arrive as strings.
    ''' </summary>
    Friend WithEvents NumeroToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents DiametroToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents DaXToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents DaYToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AXToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AyToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AggiungiToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaricaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TipoDiAcciaioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These four text boxes are ToolStripTextBox fields despite their MenuItem names, so their
    ''' values also arrive as strings.
    ''' </summary>
    Friend WithEvents NomeToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents FykToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents EsToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents EpsilonUltimaToolStripMenuItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CancellaSezioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicaToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Private, so only code in frmSectionBuilder reads or writes this pair. Like any Integer
    ''' field, both start at 0 until assigned, so a read before any assignment yields 0 rather than
    ''' an error.
    ''' </summary>
    Private PanStartX As Integer
    Private PanStartY As Integer
    ''' <summary>
    ''' Public and not WithEvents, so other code can read or replace the section directly, and a
    ''' replacement raises no event here. It stays Nothing until something assigns it, so code that
    ''' uses it must handle Nothing first.
    ''' </summary>
    Public Section As SBSection

End Class
