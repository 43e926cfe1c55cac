Partial Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailsOnElementTemplates))
        resources.ApplyResources(Me.DataGridViewTextBoxColumn52, "DataGridViewTextBoxColumn52")
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn53, "DataGridViewTextBoxColumn53")
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn54, "DataGridViewTextBoxColumn54")
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        Me.DataGridViewTextBoxColumn54.ReadOnly = True
        Me.DataGridViewTextBoxColumn54.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn55, "DataGridViewTextBoxColumn55")
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        Me.DataGridViewTextBoxColumn55.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn56, "DataGridViewTextBoxColumn56")
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        Me.DataGridViewTextBoxColumn56.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn57, "DataGridViewTextBoxColumn57")
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn58, "DataGridViewTextBoxColumn58")
        Me.DataGridViewTextBoxColumn58.Name = "DataGridViewTextBoxColumn58"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn59, "DataGridViewTextBoxColumn59")
        Me.DataGridViewTextBoxColumn59.Name = "DataGridViewTextBoxColumn59"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn60, "DataGridViewTextBoxColumn60")
        Me.DataGridViewTextBoxColumn60.Name = "DataGridViewTextBoxColumn60"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn61, "DataGridViewTextBoxColumn61")
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        Me.DataGridViewTextBoxColumn61.ReadOnly = True
        Me.DataGridViewTextBoxColumn61.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn62, "DataGridViewTextBoxColumn62")
        Me.DataGridViewTextBoxColumn62.Name = "DataGridViewTextBoxColumn62"
        Me.DataGridViewTextBoxColumn62.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn63, "DataGridViewTextBoxColumn63")
        Me.DataGridViewTextBoxColumn63.Name = "DataGridViewTextBoxColumn63"
        Me.DataGridViewTextBoxColumn63.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn64, "DataGridViewTextBoxColumn64")
        Me.DataGridViewTextBoxColumn64.Name = "DataGridViewTextBoxColumn64"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn65, "DataGridViewTextBoxColumn65")
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn66, "DataGridViewTextBoxColumn66")
        Me.DataGridViewTextBoxColumn66.Name = "DataGridViewTextBoxColumn66"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn67, "DataGridViewTextBoxColumn67")
        Me.DataGridViewTextBoxColumn67.Name = "DataGridViewTextBoxColumn67"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn68, "DataGridViewTextBoxColumn68")
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        Me.DataGridViewTextBoxColumn68.ReadOnly = True
        Me.DataGridViewTextBoxColumn68.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn69, "DataGridViewTextBoxColumn69")
        Me.DataGridViewTextBoxColumn69.Name = "DataGridViewTextBoxColumn69"
        Me.DataGridViewTextBoxColumn69.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn70, "DataGridViewTextBoxColumn70")
        Me.DataGridViewTextBoxColumn70.Name = "DataGridViewTextBoxColumn70"
        Me.DataGridViewTextBoxColumn70.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn71, "DataGridViewTextBoxColumn71")
        Me.DataGridViewTextBoxColumn71.Name = "DataGridViewTextBoxColumn71"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn72, "DataGridViewTextBoxColumn72")
        Me.DataGridViewTextBoxColumn72.Name = "DataGridViewTextBoxColumn72"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn73, "DataGridViewTextBoxColumn73")
        Me.DataGridViewTextBoxColumn73.Name = "DataGridViewTextBoxColumn73"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn74, "DataGridViewTextBoxColumn74")
        Me.DataGridViewTextBoxColumn74.Name = "DataGridViewTextBoxColumn74"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn75, "DataGridViewTextBoxColumn75")
        Me.DataGridViewTextBoxColumn75.Name = "DataGridViewTextBoxColumn75"
        Me.DataGridViewTextBoxColumn75.ReadOnly = True
        Me.DataGridViewTextBoxColumn75.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn76, "DataGridViewTextBoxColumn76")
        Me.DataGridViewTextBoxColumn76.Name = "DataGridViewTextBoxColumn76"
        Me.DataGridViewTextBoxColumn76.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn77, "DataGridViewTextBoxColumn77")
        Me.DataGridViewTextBoxColumn77.Name = "DataGridViewTextBoxColumn77"
        Me.DataGridViewTextBoxColumn77.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn78, "DataGridViewTextBoxColumn78")
        Me.DataGridViewTextBoxColumn78.Name = "DataGridViewTextBoxColumn78"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn79, "DataGridViewTextBoxColumn79")
        Me.DataGridViewTextBoxColumn79.Name = "DataGridViewTextBoxColumn79"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn80, "DataGridViewTextBoxColumn80")
        Me.DataGridViewTextBoxColumn80.Name = "DataGridViewTextBoxColumn80"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn81, "DataGridViewTextBoxColumn81")
        Me.DataGridViewTextBoxColumn81.Name = "DataGridViewTextBoxColumn81"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn82, "DataGridViewTextBoxColumn82")
        Me.DataGridViewTextBoxColumn82.Name = "DataGridViewTextBoxColumn82"
        Me.DataGridViewTextBoxColumn82.ReadOnly = True
        Me.DataGridViewTextBoxColumn82.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn83, "DataGridViewTextBoxColumn83")
        Me.DataGridViewTextBoxColumn83.Name = "DataGridViewTextBoxColumn83"
        Me.DataGridViewTextBoxColumn83.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn84, "DataGridViewTextBoxColumn84")
        Me.DataGridViewTextBoxColumn84.Name = "DataGridViewTextBoxColumn84"
        Me.DataGridViewTextBoxColumn84.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn85, "DataGridViewTextBoxColumn85")
        Me.DataGridViewTextBoxColumn85.Name = "DataGridViewTextBoxColumn85"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn86, "DataGridViewTextBoxColumn86")
        Me.DataGridViewTextBoxColumn86.Name = "DataGridViewTextBoxColumn86"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn87, "DataGridViewTextBoxColumn87")
        Me.DataGridViewTextBoxColumn87.Name = "DataGridViewTextBoxColumn87"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn88, "DataGridViewTextBoxColumn88")
        Me.DataGridViewTextBoxColumn88.Name = "DataGridViewTextBoxColumn88"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn89, "DataGridViewTextBoxColumn89")
        Me.DataGridViewTextBoxColumn89.Name = "DataGridViewTextBoxColumn89"
        Me.DataGridViewTextBoxColumn89.ReadOnly = True
        Me.DataGridViewTextBoxColumn89.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn90, "DataGridViewTextBoxColumn90")
        Me.DataGridViewTextBoxColumn90.Name = "DataGridViewTextBoxColumn90"
        Me.DataGridViewTextBoxColumn90.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn91, "DataGridViewTextBoxColumn91")
        Me.DataGridViewTextBoxColumn91.Name = "DataGridViewTextBoxColumn91"
        Me.DataGridViewTextBoxColumn91.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn92, "DataGridViewTextBoxColumn92")
        Me.DataGridViewTextBoxColumn92.Name = "DataGridViewTextBoxColumn92"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn93, "DataGridViewTextBoxColumn93")
        Me.DataGridViewTextBoxColumn93.Name = "DataGridViewTextBoxColumn93"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn94, "DataGridViewTextBoxColumn94")
        Me.DataGridViewTextBoxColumn94.Name = "DataGridViewTextBoxColumn94"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn95, "DataGridViewTextBoxColumn95")
        Me.DataGridViewTextBoxColumn95.Name = "DataGridViewTextBoxColumn95"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn96, "DataGridViewTextBoxColumn96")
        Me.DataGridViewTextBoxColumn96.Name = "DataGridViewTextBoxColumn96"
        Me.DataGridViewTextBoxColumn96.ReadOnly = True
        Me.DataGridViewTextBoxColumn96.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn97, "DataGridViewTextBoxColumn97")
        Me.DataGridViewTextBoxColumn97.Name = "DataGridViewTextBoxColumn97"
        Me.DataGridViewTextBoxColumn97.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn98, "DataGridViewTextBoxColumn98")
        Me.DataGridViewTextBoxColumn98.Name = "DataGridViewTextBoxColumn98"
        Me.DataGridViewTextBoxColumn98.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn99, "DataGridViewTextBoxColumn99")
        Me.DataGridViewTextBoxColumn99.Name = "DataGridViewTextBoxColumn99"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn100, "DataGridViewTextBoxColumn100")
        Me.DataGridViewTextBoxColumn100.Name = "DataGridViewTextBoxColumn100"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn101, "DataGridViewTextBoxColumn101")
        Me.DataGridViewTextBoxColumn101.Name = "DataGridViewTextBoxColumn101"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn102, "DataGridViewTextBoxColumn102")
        Me.DataGridViewTextBoxColumn102.Name = "DataGridViewTextBoxColumn102"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn103, "DataGridViewTextBoxColumn103")
        Me.DataGridViewTextBoxColumn103.Name = "DataGridViewTextBoxColumn103"
        Me.DataGridViewTextBoxColumn103.ReadOnly = True
        Me.DataGridViewTextBoxColumn103.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn104, "DataGridViewTextBoxColumn104")
        Me.DataGridViewTextBoxColumn104.Name = "DataGridViewTextBoxColumn104"
        Me.DataGridViewTextBoxColumn104.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn105, "DataGridViewTextBoxColumn105")
        Me.DataGridViewTextBoxColumn105.Name = "DataGridViewTextBoxColumn105"
        Me.DataGridViewTextBoxColumn105.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn106, "DataGridViewTextBoxColumn106")
        Me.DataGridViewTextBoxColumn106.Name = "DataGridViewTextBoxColumn106"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn107, "DataGridViewTextBoxColumn107")
        Me.DataGridViewTextBoxColumn107.Name = "DataGridViewTextBoxColumn107"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn108, "DataGridViewTextBoxColumn108")
        Me.DataGridViewTextBoxColumn108.Name = "DataGridViewTextBoxColumn108"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn109, "DataGridViewTextBoxColumn109")
        Me.DataGridViewTextBoxColumn109.Name = "DataGridViewTextBoxColumn109"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn110, "DataGridViewTextBoxColumn110")
        Me.DataGridViewTextBoxColumn110.Name = "DataGridViewTextBoxColumn110"
        Me.DataGridViewTextBoxColumn110.ReadOnly = True
        Me.DataGridViewTextBoxColumn110.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn111, "DataGridViewTextBoxColumn111")
        Me.DataGridViewTextBoxColumn111.Name = "DataGridViewTextBoxColumn111"
        Me.DataGridViewTextBoxColumn111.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn112, "DataGridViewTextBoxColumn112")
        Me.DataGridViewTextBoxColumn112.Name = "DataGridViewTextBoxColumn112"
        Me.DataGridViewTextBoxColumn112.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn113, "DataGridViewTextBoxColumn113")
        Me.DataGridViewTextBoxColumn113.Name = "DataGridViewTextBoxColumn113"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn114, "DataGridViewTextBoxColumn114")
        Me.DataGridViewTextBoxColumn114.Name = "DataGridViewTextBoxColumn114"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn115, "DataGridViewTextBoxColumn115")
        Me.DataGridViewTextBoxColumn115.Name = "DataGridViewTextBoxColumn115"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn116, "DataGridViewTextBoxColumn116")
        Me.DataGridViewTextBoxColumn116.Name = "DataGridViewTextBoxColumn116"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn117, "DataGridViewTextBoxColumn117")
        Me.DataGridViewTextBoxColumn117.Name = "DataGridViewTextBoxColumn117"
        Me.DataGridViewTextBoxColumn117.ReadOnly = True
        Me.DataGridViewTextBoxColumn117.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn118, "DataGridViewTextBoxColumn118")
        Me.DataGridViewTextBoxColumn118.Name = "DataGridViewTextBoxColumn118"
        Me.DataGridViewTextBoxColumn118.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn119, "DataGridViewTextBoxColumn119")
        Me.DataGridViewTextBoxColumn119.Name = "DataGridViewTextBoxColumn119"
        Me.DataGridViewTextBoxColumn119.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn120, "DataGridViewTextBoxColumn120")
        Me.DataGridViewTextBoxColumn120.Name = "DataGridViewTextBoxColumn120"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn121, "DataGridViewTextBoxColumn121")
        Me.DataGridViewTextBoxColumn121.Name = "DataGridViewTextBoxColumn121"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn122, "DataGridViewTextBoxColumn122")
        Me.DataGridViewTextBoxColumn122.Name = "DataGridViewTextBoxColumn122"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn123, "DataGridViewTextBoxColumn123")
        Me.DataGridViewTextBoxColumn123.Name = "DataGridViewTextBoxColumn123"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn124, "DataGridViewTextBoxColumn124")
        Me.DataGridViewTextBoxColumn124.Name = "DataGridViewTextBoxColumn124"
        Me.DataGridViewTextBoxColumn124.ReadOnly = True
        Me.DataGridViewTextBoxColumn124.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn125, "DataGridViewTextBoxColumn125")
        Me.DataGridViewTextBoxColumn125.Name = "DataGridViewTextBoxColumn125"
        Me.DataGridViewTextBoxColumn125.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn126, "DataGridViewTextBoxColumn126")
        Me.DataGridViewTextBoxColumn126.Name = "DataGridViewTextBoxColumn126"
        Me.DataGridViewTextBoxColumn126.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn127, "DataGridViewTextBoxColumn127")
        Me.DataGridViewTextBoxColumn127.Name = "DataGridViewTextBoxColumn127"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn128, "DataGridViewTextBoxColumn128")
        Me.DataGridViewTextBoxColumn128.Name = "DataGridViewTextBoxColumn128"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn129, "DataGridViewTextBoxColumn129")
        Me.DataGridViewTextBoxColumn129.Name = "DataGridViewTextBoxColumn129"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn130, "DataGridViewTextBoxColumn130")
        Me.DataGridViewTextBoxColumn130.Name = "DataGridViewTextBoxColumn130"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn131, "DataGridViewTextBoxColumn131")
        Me.DataGridViewTextBoxColumn131.Name = "DataGridViewTextBoxColumn131"
        Me.DataGridViewTextBoxColumn131.ReadOnly = True
        Me.DataGridViewTextBoxColumn131.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn132, "DataGridViewTextBoxColumn132")
        Me.DataGridViewTextBoxColumn132.Name = "DataGridViewTextBoxColumn132"
        Me.DataGridViewTextBoxColumn132.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn133, "DataGridViewTextBoxColumn133")
        Me.DataGridViewTextBoxColumn133.Name = "DataGridViewTextBoxColumn133"
        Me.DataGridViewTextBoxColumn133.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn134, "DataGridViewTextBoxColumn134")
        Me.DataGridViewTextBoxColumn134.Name = "DataGridViewTextBoxColumn134"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn135, "DataGridViewTextBoxColumn135")
        Me.DataGridViewTextBoxColumn135.Name = "DataGridViewTextBoxColumn135"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn136, "DataGridViewTextBoxColumn136")
        Me.DataGridViewTextBoxColumn136.Name = "DataGridViewTextBoxColumn136"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn137, "DataGridViewTextBoxColumn137")
        Me.DataGridViewTextBoxColumn137.Name = "DataGridViewTextBoxColumn137"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn138, "DataGridViewTextBoxColumn138")
        Me.DataGridViewTextBoxColumn138.Name = "DataGridViewTextBoxColumn138"
        Me.DataGridViewTextBoxColumn138.ReadOnly = True
        Me.DataGridViewTextBoxColumn138.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn139, "DataGridViewTextBoxColumn139")
        Me.DataGridViewTextBoxColumn139.Name = "DataGridViewTextBoxColumn139"
        Me.DataGridViewTextBoxColumn139.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn140, "DataGridViewTextBoxColumn140")
        Me.DataGridViewTextBoxColumn140.Name = "DataGridViewTextBoxColumn140"
        Me.DataGridViewTextBoxColumn140.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn141, "DataGridViewTextBoxColumn141")
        Me.DataGridViewTextBoxColumn141.Name = "DataGridViewTextBoxColumn141"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn142, "DataGridViewTextBoxColumn142")
        Me.DataGridViewTextBoxColumn142.Name = "DataGridViewTextBoxColumn142"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn143, "DataGridViewTextBoxColumn143")
        Me.DataGridViewTextBoxColumn143.Name = "DataGridViewTextBoxColumn143"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn144, "DataGridViewTextBoxColumn144")
        Me.DataGridViewTextBoxColumn144.Name = "DataGridViewTextBoxColumn144"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn145, "DataGridViewTextBoxColumn145")
        Me.DataGridViewTextBoxColumn145.Name = "DataGridViewTextBoxColumn145"
        Me.DataGridViewTextBoxColumn145.ReadOnly = True
        Me.DataGridViewTextBoxColumn145.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn146, "DataGridViewTextBoxColumn146")
        Me.DataGridViewTextBoxColumn146.Name = "DataGridViewTextBoxColumn146"
        Me.DataGridViewTextBoxColumn146.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn147, "DataGridViewTextBoxColumn147")
        Me.DataGridViewTextBoxColumn147.Name = "DataGridViewTextBoxColumn147"
        Me.DataGridViewTextBoxColumn147.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn148, "DataGridViewTextBoxColumn148")
        Me.DataGridViewTextBoxColumn148.Name = "DataGridViewTextBoxColumn148"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn149, "DataGridViewTextBoxColumn149")
        Me.DataGridViewTextBoxColumn149.Name = "DataGridViewTextBoxColumn149"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn150, "DataGridViewTextBoxColumn150")
        Me.DataGridViewTextBoxColumn150.Name = "DataGridViewTextBoxColumn150"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn151, "DataGridViewTextBoxColumn151")
        Me.DataGridViewTextBoxColumn151.Name = "DataGridViewTextBoxColumn151"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn152, "DataGridViewTextBoxColumn152")
        Me.DataGridViewTextBoxColumn152.Name = "DataGridViewTextBoxColumn152"
        Me.DataGridViewTextBoxColumn152.ReadOnly = True
        Me.DataGridViewTextBoxColumn152.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn153, "DataGridViewTextBoxColumn153")
        Me.DataGridViewTextBoxColumn153.Name = "DataGridViewTextBoxColumn153"
        Me.DataGridViewTextBoxColumn153.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn154, "DataGridViewTextBoxColumn154")
        Me.DataGridViewTextBoxColumn154.Name = "DataGridViewTextBoxColumn154"
        Me.DataGridViewTextBoxColumn154.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn155, "DataGridViewTextBoxColumn155")
        Me.DataGridViewTextBoxColumn155.Name = "DataGridViewTextBoxColumn155"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn156, "DataGridViewTextBoxColumn156")
        Me.DataGridViewTextBoxColumn156.Name = "DataGridViewTextBoxColumn156"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn157, "DataGridViewTextBoxColumn157")
        Me.DataGridViewTextBoxColumn157.Name = "DataGridViewTextBoxColumn157"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn158, "DataGridViewTextBoxColumn158")
        Me.DataGridViewTextBoxColumn158.Name = "DataGridViewTextBoxColumn158"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn159, "DataGridViewTextBoxColumn159")
        Me.DataGridViewTextBoxColumn159.Name = "DataGridViewTextBoxColumn159"
        Me.DataGridViewTextBoxColumn159.ReadOnly = True
        Me.DataGridViewTextBoxColumn159.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn160, "DataGridViewTextBoxColumn160")
        Me.DataGridViewTextBoxColumn160.Name = "DataGridViewTextBoxColumn160"
        Me.DataGridViewTextBoxColumn160.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn161, "DataGridViewTextBoxColumn161")
        Me.DataGridViewTextBoxColumn161.Name = "DataGridViewTextBoxColumn161"
        Me.DataGridViewTextBoxColumn161.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn162, "DataGridViewTextBoxColumn162")
        Me.DataGridViewTextBoxColumn162.Name = "DataGridViewTextBoxColumn162"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn163, "DataGridViewTextBoxColumn163")
        Me.DataGridViewTextBoxColumn163.Name = "DataGridViewTextBoxColumn163"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn164, "DataGridViewTextBoxColumn164")
        Me.DataGridViewTextBoxColumn164.Name = "DataGridViewTextBoxColumn164"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn165, "DataGridViewTextBoxColumn165")
        Me.DataGridViewTextBoxColumn165.Name = "DataGridViewTextBoxColumn165"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn166, "DataGridViewTextBoxColumn166")
        Me.DataGridViewTextBoxColumn166.Name = "DataGridViewTextBoxColumn166"
        Me.DataGridViewTextBoxColumn166.ReadOnly = True
        Me.DataGridViewTextBoxColumn166.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn167, "DataGridViewTextBoxColumn167")
        Me.DataGridViewTextBoxColumn167.Name = "DataGridViewTextBoxColumn167"
        Me.DataGridViewTextBoxColumn167.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn168, "DataGridViewTextBoxColumn168")
        Me.DataGridViewTextBoxColumn168.Name = "DataGridViewTextBoxColumn168"
        Me.DataGridViewTextBoxColumn168.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn169, "DataGridViewTextBoxColumn169")
        Me.DataGridViewTextBoxColumn169.Name = "DataGridViewTextBoxColumn169"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn170, "DataGridViewTextBoxColumn170")
        Me.DataGridViewTextBoxColumn170.Name = "DataGridViewTextBoxColumn170"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn171, "DataGridViewTextBoxColumn171")
        Me.DataGridViewTextBoxColumn171.Name = "DataGridViewTextBoxColumn171"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn172, "DataGridViewTextBoxColumn172")
        Me.DataGridViewTextBoxColumn172.Name = "DataGridViewTextBoxColumn172"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn173, "DataGridViewTextBoxColumn173")
        Me.DataGridViewTextBoxColumn173.Name = "DataGridViewTextBoxColumn173"
        Me.DataGridViewTextBoxColumn173.ReadOnly = True
        Me.DataGridViewTextBoxColumn173.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn174, "DataGridViewTextBoxColumn174")
        Me.DataGridViewTextBoxColumn174.Name = "DataGridViewTextBoxColumn174"
        Me.DataGridViewTextBoxColumn174.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn175, "DataGridViewTextBoxColumn175")
        Me.DataGridViewTextBoxColumn175.Name = "DataGridViewTextBoxColumn175"
        Me.DataGridViewTextBoxColumn175.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn176, "DataGridViewTextBoxColumn176")
        Me.DataGridViewTextBoxColumn176.Name = "DataGridViewTextBoxColumn176"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn177, "DataGridViewTextBoxColumn177")
        Me.DataGridViewTextBoxColumn177.Name = "DataGridViewTextBoxColumn177"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn178, "DataGridViewTextBoxColumn178")
        Me.DataGridViewTextBoxColumn178.Name = "DataGridViewTextBoxColumn178"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn179, "DataGridViewTextBoxColumn179")
        Me.DataGridViewTextBoxColumn179.Name = "DataGridViewTextBoxColumn179"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn180, "DataGridViewTextBoxColumn180")
        Me.DataGridViewTextBoxColumn180.Name = "DataGridViewTextBoxColumn180"
        Me.DataGridViewTextBoxColumn180.ReadOnly = True
        Me.DataGridViewTextBoxColumn180.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn181, "DataGridViewTextBoxColumn181")
        Me.DataGridViewTextBoxColumn181.Name = "DataGridViewTextBoxColumn181"
        Me.DataGridViewTextBoxColumn181.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn182, "DataGridViewTextBoxColumn182")
        Me.DataGridViewTextBoxColumn182.Name = "DataGridViewTextBoxColumn182"
        Me.DataGridViewTextBoxColumn182.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn183, "DataGridViewTextBoxColumn183")
        Me.DataGridViewTextBoxColumn183.Name = "DataGridViewTextBoxColumn183"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn184, "DataGridViewTextBoxColumn184")
        Me.DataGridViewTextBoxColumn184.Name = "DataGridViewTextBoxColumn184"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn185, "DataGridViewTextBoxColumn185")
        Me.DataGridViewTextBoxColumn185.Name = "DataGridViewTextBoxColumn185"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn186, "DataGridViewTextBoxColumn186")
        Me.DataGridViewTextBoxColumn186.Name = "DataGridViewTextBoxColumn186"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn187, "DataGridViewTextBoxColumn187")
        Me.DataGridViewTextBoxColumn187.Name = "DataGridViewTextBoxColumn187"
        Me.DataGridViewTextBoxColumn187.ReadOnly = True
        Me.DataGridViewTextBoxColumn187.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn188, "DataGridViewTextBoxColumn188")
        Me.DataGridViewTextBoxColumn188.Name = "DataGridViewTextBoxColumn188"
        Me.DataGridViewTextBoxColumn188.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn189, "DataGridViewTextBoxColumn189")
        Me.DataGridViewTextBoxColumn189.Name = "DataGridViewTextBoxColumn189"
        Me.DataGridViewTextBoxColumn189.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn190, "DataGridViewTextBoxColumn190")
        Me.DataGridViewTextBoxColumn190.Name = "DataGridViewTextBoxColumn190"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn191, "DataGridViewTextBoxColumn191")
        Me.DataGridViewTextBoxColumn191.Name = "DataGridViewTextBoxColumn191"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn192, "DataGridViewTextBoxColumn192")
        Me.DataGridViewTextBoxColumn192.Name = "DataGridViewTextBoxColumn192"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn193, "DataGridViewTextBoxColumn193")
        Me.DataGridViewTextBoxColumn193.Name = "DataGridViewTextBoxColumn193"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn194, "DataGridViewTextBoxColumn194")
        Me.DataGridViewTextBoxColumn194.Name = "DataGridViewTextBoxColumn194"
        Me.DataGridViewTextBoxColumn194.ReadOnly = True
        Me.DataGridViewTextBoxColumn194.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn195, "DataGridViewTextBoxColumn195")
        Me.DataGridViewTextBoxColumn195.Name = "DataGridViewTextBoxColumn195"
        Me.DataGridViewTextBoxColumn195.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn196, "DataGridViewTextBoxColumn196")
        Me.DataGridViewTextBoxColumn196.Name = "DataGridViewTextBoxColumn196"
        Me.DataGridViewTextBoxColumn196.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn197, "DataGridViewTextBoxColumn197")
        Me.DataGridViewTextBoxColumn197.Name = "DataGridViewTextBoxColumn197"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn198, "DataGridViewTextBoxColumn198")
        Me.DataGridViewTextBoxColumn198.Name = "DataGridViewTextBoxColumn198"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn199, "DataGridViewTextBoxColumn199")
        Me.DataGridViewTextBoxColumn199.Name = "DataGridViewTextBoxColumn199"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn200, "DataGridViewTextBoxColumn200")
        Me.DataGridViewTextBoxColumn200.Name = "DataGridViewTextBoxColumn200"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn201, "DataGridViewTextBoxColumn201")
        Me.DataGridViewTextBoxColumn201.Name = "DataGridViewTextBoxColumn201"
        Me.DataGridViewTextBoxColumn201.ReadOnly = True
        Me.DataGridViewTextBoxColumn201.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn202, "DataGridViewTextBoxColumn202")
        Me.DataGridViewTextBoxColumn202.Name = "DataGridViewTextBoxColumn202"
        Me.DataGridViewTextBoxColumn202.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn203, "DataGridViewTextBoxColumn203")
        Me.DataGridViewTextBoxColumn203.Name = "DataGridViewTextBoxColumn203"
        Me.DataGridViewTextBoxColumn203.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn204, "DataGridViewTextBoxColumn204")
        Me.DataGridViewTextBoxColumn204.Name = "DataGridViewTextBoxColumn204"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn205, "DataGridViewTextBoxColumn205")
        Me.DataGridViewTextBoxColumn205.Name = "DataGridViewTextBoxColumn205"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn206, "DataGridViewTextBoxColumn206")
        Me.DataGridViewTextBoxColumn206.Name = "DataGridViewTextBoxColumn206"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn207, "DataGridViewTextBoxColumn207")
        Me.DataGridViewTextBoxColumn207.Name = "DataGridViewTextBoxColumn207"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn208, "DataGridViewTextBoxColumn208")
        Me.DataGridViewTextBoxColumn208.Name = "DataGridViewTextBoxColumn208"
        Me.DataGridViewTextBoxColumn208.ReadOnly = True
        Me.DataGridViewTextBoxColumn208.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn209, "DataGridViewTextBoxColumn209")
        Me.DataGridViewTextBoxColumn209.Name = "DataGridViewTextBoxColumn209"
        Me.DataGridViewTextBoxColumn209.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn210, "DataGridViewTextBoxColumn210")
        Me.DataGridViewTextBoxColumn210.Name = "DataGridViewTextBoxColumn210"
        Me.DataGridViewTextBoxColumn210.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn211, "DataGridViewTextBoxColumn211")
        Me.DataGridViewTextBoxColumn211.Name = "DataGridViewTextBoxColumn211"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn212, "DataGridViewTextBoxColumn212")
        Me.DataGridViewTextBoxColumn212.Name = "DataGridViewTextBoxColumn212"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn213, "DataGridViewTextBoxColumn213")
        Me.DataGridViewTextBoxColumn213.Name = "DataGridViewTextBoxColumn213"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn214, "DataGridViewTextBoxColumn214")
        Me.DataGridViewTextBoxColumn214.Name = "DataGridViewTextBoxColumn214"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn215, "DataGridViewTextBoxColumn215")
        Me.DataGridViewTextBoxColumn215.Name = "DataGridViewTextBoxColumn215"
        Me.DataGridViewTextBoxColumn215.ReadOnly = True
        Me.DataGridViewTextBoxColumn215.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn216, "DataGridViewTextBoxColumn216")
        Me.DataGridViewTextBoxColumn216.Name = "DataGridViewTextBoxColumn216"
        Me.DataGridViewTextBoxColumn216.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn217, "DataGridViewTextBoxColumn217")
        Me.DataGridViewTextBoxColumn217.Name = "DataGridViewTextBoxColumn217"
        Me.DataGridViewTextBoxColumn217.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn218, "DataGridViewTextBoxColumn218")
        Me.DataGridViewTextBoxColumn218.Name = "DataGridViewTextBoxColumn218"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn219, "DataGridViewTextBoxColumn219")
        Me.DataGridViewTextBoxColumn219.Name = "DataGridViewTextBoxColumn219"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn220, "DataGridViewTextBoxColumn220")
        Me.DataGridViewTextBoxColumn220.Name = "DataGridViewTextBoxColumn220"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn221, "DataGridViewTextBoxColumn221")
        Me.DataGridViewTextBoxColumn221.Name = "DataGridViewTextBoxColumn221"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn222, "DataGridViewTextBoxColumn222")
        Me.DataGridViewTextBoxColumn222.Name = "DataGridViewTextBoxColumn222"
        Me.DataGridViewTextBoxColumn222.ReadOnly = True
        Me.DataGridViewTextBoxColumn222.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn223, "DataGridViewTextBoxColumn223")
        Me.DataGridViewTextBoxColumn223.Name = "DataGridViewTextBoxColumn223"
        Me.DataGridViewTextBoxColumn223.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn224, "DataGridViewTextBoxColumn224")
        Me.DataGridViewTextBoxColumn224.Name = "DataGridViewTextBoxColumn224"
        Me.DataGridViewTextBoxColumn224.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn225, "DataGridViewTextBoxColumn225")
        Me.DataGridViewTextBoxColumn225.Name = "DataGridViewTextBoxColumn225"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn226, "DataGridViewTextBoxColumn226")
        Me.DataGridViewTextBoxColumn226.Name = "DataGridViewTextBoxColumn226"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn227, "DataGridViewTextBoxColumn227")
        Me.DataGridViewTextBoxColumn227.Name = "DataGridViewTextBoxColumn227"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn228, "DataGridViewTextBoxColumn228")
        Me.DataGridViewTextBoxColumn228.Name = "DataGridViewTextBoxColumn228"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn229, "DataGridViewTextBoxColumn229")
        Me.DataGridViewTextBoxColumn229.Name = "DataGridViewTextBoxColumn229"
        Me.DataGridViewTextBoxColumn229.ReadOnly = True
        Me.DataGridViewTextBoxColumn229.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn230, "DataGridViewTextBoxColumn230")
        Me.DataGridViewTextBoxColumn230.Name = "DataGridViewTextBoxColumn230"
        Me.DataGridViewTextBoxColumn230.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn231, "DataGridViewTextBoxColumn231")
        Me.DataGridViewTextBoxColumn231.Name = "DataGridViewTextBoxColumn231"
        Me.DataGridViewTextBoxColumn231.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn232, "DataGridViewTextBoxColumn232")
        Me.DataGridViewTextBoxColumn232.Name = "DataGridViewTextBoxColumn232"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn233, "DataGridViewTextBoxColumn233")
        Me.DataGridViewTextBoxColumn233.Name = "DataGridViewTextBoxColumn233"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn234, "DataGridViewTextBoxColumn234")
        Me.DataGridViewTextBoxColumn234.Name = "DataGridViewTextBoxColumn234"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn235, "DataGridViewTextBoxColumn235")
        Me.DataGridViewTextBoxColumn235.Name = "DataGridViewTextBoxColumn235"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn236, "DataGridViewTextBoxColumn236")
        Me.DataGridViewTextBoxColumn236.Name = "DataGridViewTextBoxColumn236"
        Me.DataGridViewTextBoxColumn236.ReadOnly = True
        Me.DataGridViewTextBoxColumn236.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn237, "DataGridViewTextBoxColumn237")
        Me.DataGridViewTextBoxColumn237.Name = "DataGridViewTextBoxColumn237"
        Me.DataGridViewTextBoxColumn237.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn238, "DataGridViewTextBoxColumn238")
        Me.DataGridViewTextBoxColumn238.Name = "DataGridViewTextBoxColumn238"
        Me.DataGridViewTextBoxColumn238.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn239, "DataGridViewTextBoxColumn239")
        Me.DataGridViewTextBoxColumn239.Name = "DataGridViewTextBoxColumn239"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn240, "DataGridViewTextBoxColumn240")
        Me.DataGridViewTextBoxColumn240.Name = "DataGridViewTextBoxColumn240"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn241, "DataGridViewTextBoxColumn241")
        Me.DataGridViewTextBoxColumn241.Name = "DataGridViewTextBoxColumn241"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn242, "DataGridViewTextBoxColumn242")
        Me.DataGridViewTextBoxColumn242.Name = "DataGridViewTextBoxColumn242"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn243, "DataGridViewTextBoxColumn243")
        Me.DataGridViewTextBoxColumn243.Name = "DataGridViewTextBoxColumn243"
        Me.DataGridViewTextBoxColumn243.ReadOnly = True
        Me.DataGridViewTextBoxColumn243.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn244, "DataGridViewTextBoxColumn244")
        Me.DataGridViewTextBoxColumn244.Name = "DataGridViewTextBoxColumn244"
        Me.DataGridViewTextBoxColumn244.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn245, "DataGridViewTextBoxColumn245")
        Me.DataGridViewTextBoxColumn245.Name = "DataGridViewTextBoxColumn245"
        Me.DataGridViewTextBoxColumn245.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn246, "DataGridViewTextBoxColumn246")
        Me.DataGridViewTextBoxColumn246.Name = "DataGridViewTextBoxColumn246"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn247, "DataGridViewTextBoxColumn247")
        Me.DataGridViewTextBoxColumn247.Name = "DataGridViewTextBoxColumn247"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn248, "DataGridViewTextBoxColumn248")
        Me.DataGridViewTextBoxColumn248.Name = "DataGridViewTextBoxColumn248"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn249, "DataGridViewTextBoxColumn249")
        Me.DataGridViewTextBoxColumn249.Name = "DataGridViewTextBoxColumn249"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn250, "DataGridViewTextBoxColumn250")
        Me.DataGridViewTextBoxColumn250.Name = "DataGridViewTextBoxColumn250"
        Me.DataGridViewTextBoxColumn250.ReadOnly = True
        Me.DataGridViewTextBoxColumn250.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn251, "DataGridViewTextBoxColumn251")
        Me.DataGridViewTextBoxColumn251.Name = "DataGridViewTextBoxColumn251"
        Me.DataGridViewTextBoxColumn251.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        resources.ApplyResources(Me.DataGridViewTextBoxColumn252, "DataGridViewTextBoxColumn252")
        Me.DataGridViewTextBoxColumn252.Name = "DataGridViewTextBoxColumn252"
        Me.DataGridViewTextBoxColumn252.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn253, "DataGridViewTextBoxColumn253")
        Me.DataGridViewTextBoxColumn253.Name = "DataGridViewTextBoxColumn253"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn254, "DataGridViewTextBoxColumn254")
        Me.DataGridViewTextBoxColumn254.Name = "DataGridViewTextBoxColumn254"
        'frmDetailsOnElementTemplates
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmDetailsOnElementTemplates"
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage23.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabPage24.ResumeLayout(False)
        Me.TabPage24.PerformLayout()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.TabPage25.ResumeLayout(False)
        Me.TabPage25.PerformLayout()
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.TabPage26.ResumeLayout(False)
        Me.TabPage26.PerformLayout()
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        Me.ToolStrip14.ResumeLayout(False)
        Me.ToolStrip14.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.ToolStrip15.ResumeLayout(False)
        Me.ToolStrip15.PerformLayout()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        CType(Me.DataGridView9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.ToolStrip17.ResumeLayout(False)
        Me.ToolStrip17.PerformLayout()
        CType(Me.DataGridView10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.ToolStrip18.ResumeLayout(False)
        Me.ToolStrip18.PerformLayout()
        CType(Me.DataGridView12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip19.ResumeLayout(False)
        Me.ToolStrip19.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TabPage16.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TabPage18.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.TabPage19.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        Me.TabPage20.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.TabPage21.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage31.ResumeLayout(False)
        Me.TabPage31.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        Me.TabPage32.ResumeLayout(False)
        Me.TabPage32.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.TableLayoutPanel15.PerformLayout()
        Me.TabPage33.ResumeLayout(False)
        Me.TabPage33.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel16.ResumeLayout(False)
        Me.TableLayoutPanel16.PerformLayout()
        Me.TabPage34.ResumeLayout(False)
        Me.TabPage34.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel17.ResumeLayout(False)
        Me.TableLayoutPanel17.PerformLayout()
        Me.TabPage35.ResumeLayout(False)
        Me.TabPage35.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel18.ResumeLayout(False)
        Me.TableLayoutPanel18.PerformLayout()
        Me.TabPage36.ResumeLayout(False)
        Me.TabPage36.PerformLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel19.ResumeLayout(False)
        Me.TableLayoutPanel19.PerformLayout()
        Me.TabPage37.ResumeLayout(False)
        Me.TableLayoutPanel20.ResumeLayout(False)
        Me.TableLayoutPanel20.PerformLayout()
        Me.ToolStrip22.ResumeLayout(False)
        Me.ToolStrip22.PerformLayout()
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage22.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel1.PerformLayout()
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage28.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage30.ResumeLayout(False)
        Me.TabPage30.PerformLayout()
        CType(Me.DataGridView8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.ToolStrip16.ResumeLayout(False)
        Me.ToolStrip16.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
