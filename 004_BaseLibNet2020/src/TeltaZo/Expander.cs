using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using System.Windows.Forms.Design;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraNavBar;

namespace TeltaZo
{
  /// <summary>
  /// Summary description for ExpanderControl.
  /// </summary>
  [Designer(typeof(Expander.ExpanderControlDesigner))]
  public class Expander : System.Windows.Forms.UserControl
  {
    //Private members
   
    private int _headerHeight;
    private int _savedHeight;
    private IContainer components;
    private BarCaption barCaption;
    private ExpanderButton expandButton;
    private PanelControl topPanel;
    private bool _open = true;

    /// <summary>
    /// Panel that hosts the child controls
    /// </summary>
    public PanelControl innerPanel;

    /// <summary>
    /// Constructor
    /// </summary>
    public Expander()
    {
      // Used as the open height until a resize while open overwrites it.
      _savedHeight = 100;
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
 
      DoubleBuffered = true;
      BorderStyle = BorderStyle.Fixed3D;
      // ToggleButton runs while _headerHeight is still 0, so this relies on Open starting as
      // true; otherwise the height would collapse to 0.
      ToggleButton();
      // The header height is whatever the inner panel does not take, i.e. the caption bar plus
      // borders. It is measured after the border style is set.
      _headerHeight = Height - innerPanel.Size.Height;
    }


    #region Public designer properties

    /// <summary>
    /// The height the control had when it was expanded.  This will be used to restore the control back to normal size
    /// </summary>
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    public int SavedHeight
    {
      get
      {
        return _savedHeight;
      }
      set
      {
        _savedHeight = value;
      }
    }

    /// <summary>
    /// Caption of the expander
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [DefaultValue(null)]
    [Description("Caption of the expander")]
    [Browsable(true)]
    [Category("TeltaZo")]
    public override string Text
    {
      get
      {
        return barCaption.Text;
      }
      set
      {
        barCaption.Text = value;
      }
    }

    /// <summary>
    /// Exposes the inner controls which will hold other controls in the hosts designer (i.e. drop zone)
    /// </summary>
    [Description("Controls contaner")]
    [Category("TeltaZo")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PanelControl DropZone
    {
      get
      {
        return innerPanel;
      }
    }

    /// <summary>
    /// Indicates whether expander is Open or not, that is whether
    /// the inner panel is visible.
    /// </summary>
    [Browsable(true)]
    [Description("Open/Close the expander")]
    [Category("TeltaZo")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    public bool Open
    {
      get
      {
          // In Windows Forms, Visible is also false while any parent is hidden, so Open keeps
          // its own value instead.
          return _open;
      }
      set
      {
          // Visibility must change first because ToggleButton reads Open to pick the image and the
          // height.
          _open = value;
          innerPanel.Visible = value;
        // Toggle the button and then resize the form
        ToggleButton();
      }
    }
    #endregion

    #region Internal event overrides

    /// <summary>
    /// So we can set the button text appropriately
    /// </summary>
    protected override void OnTextChanged(System.EventArgs e)
    {
      base.OnTextChanged (e);
      barCaption.Text = this.Text;
    }

    /// <summary>
    /// Toggles the button image and resizes the expander
    /// </summary>
    private void ToggleButton()
    {
      expandButton.ImageOptions.Image = Open
                    ? global::BaseLibNet2020.Properties.Resources.GridGroupRowExpanded
                    : global::BaseLibNet2020.Properties.Resources.GridGroupRowCollapsed;
      // Closed means header only, while open restores the last remembered height.
      Height = Open ? SavedHeight : _headerHeight;
    }
    /// <summary>
    /// Stores the height of the expander while it is open
    /// </summary>
    /// <param name="e"></param>
    protected override void OnResize(System.EventArgs e)
    {
      base.OnResize(e);
      // Heights are recorded only while shown and open, so shrinking to the header on collapse
      // does not overwrite the open height.
      if (Visible)
      {
          if (Open)
              SavedHeight = Height;
      }
   
    }
   
    private void expandButton_Click(object sender, System.EventArgs e)
    {
        Open = !Open;
    }

    #endregion

    #region Private Methods

    protected override void Dispose(bool disposing)
    {
        if (disposing)
          if (components != null)
          components.Dispose();
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.barCaption = new BarCaption();
        this.expandButton = new ExpanderButton();
        this.topPanel = new PanelControl();
        this.innerPanel = new PanelControl();
        ((System.ComponentModel.ISupportInitialize)(this.barCaption)).BeginInit();
        this.barCaption.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.topPanel)).BeginInit();
        this.topPanel.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.innerPanel)).BeginInit();
        this.SuspendLayout();
        //
        // barCaption
        //
        this.barCaption.Appearance.Options.UseTextOptions = true;
        this.barCaption.Appearance.TextOptions.HAlignment = HorzAlignment.Near;
        this.barCaption.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
        this.barCaption.Controls.Add(this.expandButton);
        this.barCaption.Dock = DockStyle.Top;
        this.barCaption.Location = new System.Drawing.Point(2, 2);
        this.barCaption.Name = "barCaption";
        this.barCaption.Size = new System.Drawing.Size(196, 20);
        this.barCaption.TabIndex = 0;
        //
        // expandButton
        //
        this.expandButton.Dock = DockStyle.Right;
        this.expandButton.ImageOptions.Image = global::BaseLibNet2020.Properties.Resources.GridGroupRowCollapsed;
        this.expandButton.ImageOptions.ImageToTextAlignment = ImageAlignToText.LeftCenter;
        this.expandButton.Location = new System.Drawing.Point(176, 0);
        this.expandButton.Name = "expandButton";
        this.expandButton.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
        this.expandButton.ShowFocus = DefaultBoolean.False;
        this.expandButton.Size = new System.Drawing.Size(20, 20);
        this.expandButton.TabIndex = 0;
        this.expandButton.Click += new System.EventHandler(this.expandButton_Click);
        //
        // topPanel
        //
        this.topPanel.Controls.Add(this.innerPanel);
        this.topPanel.Controls.Add(this.barCaption);
        this.topPanel.Dock = DockStyle.Fill;
        this.topPanel.Location = new System.Drawing.Point(0, 0);
        this.topPanel.Name = "topPanel";
        this.topPanel.Size = new System.Drawing.Size(200, 100);
        this.topPanel.TabIndex = 0;
        //
        // innerPanel
        //
        this.innerPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
        this.innerPanel.Dock = DockStyle.Fill;
        this.innerPanel.Location = new System.Drawing.Point(2, 22);
        this.innerPanel.Name = "innerPanel";
        this.innerPanel.Size = new System.Drawing.Size(196, 76);
        this.innerPanel.TabIndex = 1;
        //
        // Expander
        //
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.DoubleBuffered = true;
        this.Controls.Add(this.topPanel);
        this.Name = "Expander";
        this.Size = new System.Drawing.Size(200, 100);
        ((System.ComponentModel.ISupportInitialize)(this.barCaption)).EndInit();
        this.barCaption.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.topPanel)).EndInit();
        this.topPanel.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.innerPanel)).EndInit();
        this.ResumeLayout(false);
    }

    #endregion 

    public class ExpanderButton : SimpleButton
    {
        #region Constructors & Destructors

        /// <summary>
        /// Constructor
        /// </summary>
        public ExpanderButton()
        {
        }

        #endregion

        #region Overrides methods and properties

        /// <summary>
        /// Overrides the graph methods 
        /// </summary>
        protected override BaseStyleControlViewInfo CreateViewInfo()
        {
            return new ExpanderButtonViewInfo(this);
        }
        #endregion Overrides methods and properties
    }
   
    public class ExpanderButtonViewInfo : SimpleButtonViewInfo
    {
        public ExpanderButtonViewInfo(ExpanderButton owner) : base(owner)
        {
        }

        /// <summary>
        /// Get visual button
        /// </summary>
        protected override ObjectState CalcButtonState(EditorButtonObjectInfoArgs buttonInfo, ObjectState state)
        {
                // Returns the incoming state unchanged instead of the state SimpleButtonViewInfo
                // would calculate.
                return state;
        }
    }
  /// <summary>
  /// Expander controls designer
  /// </summary>
  public class ExpanderControlDesigner : ParentControlDesigner
  {
    /// <summary>
    /// Properties removed from the property grid
    /// </summary>
    static string[] _filteredProperties;

    #region Constructors
    /// <summary>
    /// Constructor
    /// </summary>
    public ExpanderControlDesigner()
      :
      base()
    {
    }
    static ExpanderControlDesigner()
    {
      // Names must match the property names exactly. Names the component lacks are skipped by the
      // Contains check.
      string[] properties = new string[2];
      properties[0] = "SavedHeight";
      properties[1] = "Open";
      _filteredProperties = properties;
    }
    #endregion
    /// <summary>
    /// Initializes the designer with the specified component.
    /// </summary>
    /// <param name="component">The <see cref="T:System.ComponentModel.IComponent"/> to associate the designer with. This component must always be an instance of <see cref="T:System.Windows.Forms.Control"/>.</param>
    public override void Initialize(System.ComponentModel.IComponent component)
    {
      base.Initialize(component);
      // Turns the inner panel into a design surface so controls dropped in the designer are
      // parented to it. The type check lets the designer tolerate other controls.
      if ((Control as Expander) != null)
          EnableDesignMode(((Expander)Control).innerPanel, "innerPanel");
    }
    /// <summary>
    /// Gets the selection rules that indicate the movement capabilities of a component.
    /// </summary>
    /// <returns>
    /// A bitwise combination of the <see cref="T:System.Windows.Forms.Design.SelectionRules"/> values.
    /// </returns>
    public override SelectionRules SelectionRules
    {
      get
      {
        // Only Visible is returned, so the designer offers no move or resize grips.
        return SelectionRules.Visible;
      }
    }
    /// <summary>
    /// Allows a designer to change or remove items from the set of properties that it exposes through 
    /// a <see cref="T:System.ComponentModel.TypeDescriptor"/> using a <see cref="T:System.Collections.IDictionary"/>.
    /// </summary>
    /// <param name="properties">An <see cref="T:System.Collections.IDictionary"/> containing the properties for the class of the component. </param>
    protected override void PreFilterProperties(IDictionary properties)
    {
      base.PreFilterProperties(properties);
      String[] filterProps = _filteredProperties;
      for (Int32 i = 0; i < filterProps.Length; i++)
      {
        String filterProp = filterProps[i];
        if (properties.Contains(filterProp))
        {
          properties.Remove(filterProp);
        }
      }
    }
  }
  }
}
