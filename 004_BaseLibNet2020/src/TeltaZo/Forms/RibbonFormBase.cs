using DevExpress.XtraBars.Ribbon;
using System;
using BaseLibNet2020;

namespace TeltaZo.Forms
{
  ///<summary> Classe base per tutti i Form dell'applicazione che usano il nuovo Ribbon (DevExpress)</summary>
  public class RibbonFormBase : RibbonForm, IFormBase
  {
    #region Fields
    private int mVersion;
    #endregion
    
    #region Constructors
    /// <summary>
    /// Uses the same idle registration as FormBase, but the handler forwards through ContextLayout
    /// rather than RegistryToken.
    /// </summary>
    public RibbonFormBase()
    {
      ServerProvider.NavigateCondition(OnApplicationIdle);
    }
    #endregion
    #region IFormSettings Members
    public virtual int Version { get => mVersion; set => mVersion = value; }

    /// <summary> Indica se è possibile salvare la posizione corrente del form</summary>
    public virtual bool MustSavePosition => QueueInfo.NavigateCondition(11048) != 0;

    public virtual void OnIdle()
    {
    }

    #endregion

    /// <summary>
    /// The sender and event arguments are ignored; only this form is passed on.
    /// </summary>
    private void OnApplicationIdle(object sender, EventArgs e) =>
      ContextLayout.NavigateCondition(this);
  }
}
