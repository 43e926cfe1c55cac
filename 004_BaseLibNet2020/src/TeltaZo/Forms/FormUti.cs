/*
 * Saves a form's window state into an XML string and, for a Normal window, four integer properties
 * as well; it also restores them from such a string. SaveView writes an outer element that can
 * carry the IFormBase version and an inner element whose attributes hold the values. LoadView
 * finds that outer element, walks its children and applies each recognised attribute by name. Both
 * methods get their element and attribute names from the same numbered text lookups, so a change
 * on one side needs the same change on the other.
 */
using System;
using System.Collections;
using System.Text;
using System.Windows.Forms;
using System.Xml;

using BaseLibNet2020;

namespace TeltaZo.Forms
{
  public static class FormUti
  {
    ///<summary>Imposta il Form alla posizione specificata nell'xml</summary>
    public static void LoadView(this Form form, string xml)
    {
      if (IconLayout.NavigateCondition())
        return;
      if (AddinHelper.NavigateCondition(xml))
        return;
      // With XmlResolver set to null, the document resolves no external resources, such as a DTD,
      // before the xml text is passed to it.
      XmlDocument doc = DirectoryCollection.NavigateCondition();
      doc.XmlResolver = null;
      ToolboxDictionary.NavigateCondition(doc, xml);

      // The walk starts from this node and steps on with MenuStream until it reaches a node with a
      // null name or one whose name fails the comparison with the outer element name that SaveView
      // writes. If the node itself becomes null, the method returns.
      XmlNode configuration = MenuItemSerializer.NavigateCondition(doc);
      // Cerca il nodo <Settings>
      while (configuration != null && ViewLoader.NavigateCondition(configuration) != null &&
             ToolboxOptions.NavigateCondition(ViewLoader.NavigateCondition(configuration), BaseLibNet2020.PartitionType.NavigateCondition(8733)))
        configuration = MenuStream.NavigateCondition(configuration);

      if (configuration == null)
        return; // Non ci sono impostazioni precedenti per show form

      // Scorre tutti i nodi di <Settings>
      IEnumerator settings = GroupAttribute.NavigateCondition(OptionsLayout.NavigateCondition(configuration));
      try
      {
        while (StubSettings.NavigateCondition(settings))
        {
          // Only children whose name matches SaveView's inner element are read. The version
          // attribute on the outer element is never read here.
          XmlNode setting = MenuItemManager.NavigateCondition(BookmarkResolver.NavigateCondition(settings));

          // Ci sono varie tipologie di nodi setting 
          if (DiskType.NavigateCondition(ViewLoader.NavigateCondition(setting), BaseLibNet2020.PartitionType.NavigateCondition(8742)))
          {
            // <Property> contenente le imposazioni del Form

            // Ogni attributo ha come nome il nome della proprieta (Name, Value)
            IEnumerator properties = QueueLoader.NavigateCondition(ConditionQueue.NavigateCondition(setting));
            try
            {
              while (StubSettings.NavigateCondition(properties))
              {
                XmlAttribute propElem = ProcessSettings.NavigateCondition(BookmarkResolver.NavigateCondition(properties));
                // The attribute's name is compared, not its value, against the five names SaveView
                // writes: the first carries a window state and the other four carry integers.
                string value = ViewLoader.NavigateCondition(propElem);
                if (DiskType.NavigateCondition(value, BaseLibNet2020.PartitionType.NavigateCondition(8759)))
                {
                  // The state is converted and applied outside any try, so a failure here leaves
                  // LoadView, although both finally blocks still dispose their enumerators.
                  DiskProvider.NavigateCondition(form, 
                     ViewManager.NavigateCondition(TextFile.NavigateCondition(ClientStream.NavigateCondition(SymbolType.NavigateCondition()), Assistant.NavigateCondition(propElem))));
                }
                else if (DiskType.NavigateCondition(value, BaseLibNet2020.PartitionType.NavigateCondition(8784)))
                {
                  // Each integer attribute is converted and applied inside its own empty catch, so
                  // a bad value is skipped and the remaining attributes still apply. An unknown
                  // name matches no branch and is ignored.
                  try
                  {
                    ComponentLoader.NavigateCondition(form, DockingPaneResolver.NavigateCondition(Assistant.NavigateCondition(propElem)));
                  }
                  catch { }
                }
                else if (DiskType.NavigateCondition(value, BaseLibNet2020.PartitionType.NavigateCondition(8793)))
                {
                  try
                  {
                    LineStack.NavigateCondition(form, DockingPaneResolver.NavigateCondition(Assistant.NavigateCondition(propElem)));
                  }
                  catch { }
                }
                else if (DiskType.NavigateCondition(value, BaseLibNet2020.PartitionType.NavigateCondition(8800)))
                {
                  try
                  {
                    EditorStream.NavigateTemplate(form, DockingPaneResolver.NavigateCondition(Assistant.NavigateCondition(propElem)));
                  }
                  catch { }
                }
                else if (DiskType.NavigateCondition(value, BaseLibNet2020.PartitionType.NavigateCondition(8811)))
                {
                  try
                  {
                    CommandEventArgs.NavigateCondition(form, DockingPaneResolver.NavigateCondition(Assistant.NavigateCondition(propElem)));
                  }
                  catch { }
                }
              } // Fine elenco property
            }
            finally
            {
              // Cleanup runs only when the enumerator yields a disposable object, as a foreach
              // loop does, and it runs even when applying a setting throws.
              IDisposable disposable = ToolbarList.NavigateCondition(properties);
              if (disposable != null)
                TextFileDesigner.NavigateCondition(disposable);
            }
          } // Fine <Property>
        } // fine elemento Settings
      }
      finally
      {
        IDisposable disposable = ToolbarList.NavigateCondition(settings);
        if (disposable != null)
          TextFileDesigner.NavigateCondition(disposable);
      }
    } // Fine LoadView

    ///<summary>Salva in un xml la posizione corrente del form.</summary>
    public static string SaveView(this Form form)
    {
      // The check that stops LoadView makes this return null, while a null form returns an empty
      // string, so the two results differ.
      if (IconLayout.NavigateCondition())
        return null;
      if (form == null)
        return String.Empty;

      IFormBase fs = DeviceLayout.NavigateCondition(form);

      StringBuilder sb = AspectContext.NavigateCondition();

      XmlWriterSettings xws = ActivitySerializer.NavigateCondition();
      ClientLayout.NavigateCondition(xws, QueueInfo.NavigateCondition(11040) != 0);
      Disk.NavigateCondition(xws, BaseLibNet2020.PartitionType.NavigateCondition(8824));
      PaneDictionary.NavigateCondition(xws, BaseLibNet2020.PartitionType.NavigateCondition(1790));
      WindowOptions.NavigateCondition(xws, QueueInfo.NavigateCondition(11044) != 0);
      XmlWriter xw = SolutionSettings.NavigateCondition(sb, xws);
      try
      {
        // Le impostazioni sono contenute nel tag Settings
        SymbolList.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8733));
        int number;
        // When fs is null, no version attribute is written and the property element is always
        // written.
        if (fs != null)
        {
          number = GroupSet.NavigateCondition(fs);
          IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(7462), ServerDictionary.NavigateCondition(ref number));
        }
        // If the check on fs fails, the string holds only the outer element with its version.
        if (fs == null || OptionsManager.NavigateCondition(fs))
        {
          // Proprieta del form
          SymbolList.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8742));
          IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8759), ActivityProvider.NavigateCondition(form).ToString());

          // Only a Normal window saves the four integers. A maximized form stores just its state,
          // giving one attribute instead of five, and LoadView then leaves those properties
          // unchanged.
          if (ActivityProvider.NavigateCondition(form) == FormWindowState.Normal)
          {
            number = VectorSerializer.NavigateCondition(form);
            IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8784), ServerDictionary.NavigateCondition(ref number));
            number = PcitureList.NavigateCondition(form);
            IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8793), ServerDictionary.NavigateCondition(ref number));
            number = Bitmap.NavigateTemplate(form);
            IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8800), ServerDictionary.NavigateCondition(ref number));
            number = AssistantToken.NavigateCondition(form);
            IconDesigner.NavigateCondition(xw, BaseLibNet2020.PartitionType.NavigateCondition(8811), ServerDictionary.NavigateCondition(ref number));
          }
          // Elements close in the reverse order of opening: the inner one first, then the outer
          // one.
          SolutionList.NavigateCondition(xw); // Property
        }
        SolutionList.NavigateCondition(xw); // Settings
      }
      finally
      {
        if (xw != null)
          TextFileDesigner.NavigateCondition(xw);
      }

      // The text is read only after the finally block has released the writer.
      return MethodSerializer.NavigateCondition(sb);
    }

  }
}
