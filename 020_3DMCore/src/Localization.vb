Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading

Public Module Localization
	''' <summary>
	''' Sets both the UI culture and the formatting culture of the calling thread, so later number
	''' and date formatting on that thread changes too.
	''' </summary>
	Public Sub ApplyLocalization(frm As Form, ByVal locale_name As String)
		Dim locale As CultureInfo = New CultureInfo(locale_name)
		Dim component_resource_manager As New ComponentResourceManager(frm.GetType())

		' Set Culture
		Thread.CurrentThread.CurrentUICulture = locale
		Thread.CurrentThread.CurrentCulture = locale

		' Apply resource to every control on the form
		component_resource_manager.ApplyResources(frm, lang3dm.Language.GetFromDictionary("Localization", "Localization_Msg001"), locale)
		For Each ctl As Control In frm.Controls
			ApplyLocalizationToControl(ctl, component_resource_manager, locale)
		Next

	End Sub

	' Applies localization to the given control
	Private Sub ApplyLocalizationToControl(ctl As Control, ByVal component_resource_manager As ComponentResourceManager, ByVal culture_info As CultureInfo)
		component_resource_manager.ApplyResources(ctl, ctl.Name, culture_info)
		' Menu items are not in the Controls collection, so a MenuStrip is walked through its
		' Items instead.
		If TypeOf ctl Is MenuStrip Then
			' Special case for Menustrips
			Dim ms As MenuStrip = CType(ctl, MenuStrip)
			' Every top-level item is walked as a ToolStripItem, whatever its concrete item
			' type.
			For Each tsmi As ToolStripItem In ms.Items
				ApplyLocalizationToToolStripItem(tsmi, component_resource_manager, culture_info)
			Next
		Else
			' Normal case
			For Each child_ctl As Control In ctl.Controls
				ApplyLocalizationToControl(child_ctl, component_resource_manager, culture_info)
			Next
		End If

	End Sub

	' Special method to handle ToolStripItems
	Private Sub ApplyLocalizationToToolStripItem(item As ToolStripItem, ByVal component_resource_manager As ComponentResourceManager, ByVal culture_info As CultureInfo)
		component_resource_manager.ApplyResources(item, item.Name, culture_info)

		' Recurses into drop-down items so nested submenus are localized as well.
		If TypeOf item Is ToolStripMenuItem Then
			Dim dropdownitem As ToolStripMenuItem = CType(item, ToolStripMenuItem)
			For Each sub_item As ToolStripItem In dropdownitem.DropDownItems
				ApplyLocalizationToToolStripItem(sub_item, component_resource_manager, culture_info)
			Next
		End If
	End Sub
End Module
