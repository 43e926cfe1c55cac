/*
 * A base form that passes its OnApplicationIdle handler to a registration call in its constructor.
 * The handler forwards the form itself to a helper, and Version is a plain settable value while
 * MustSavePosition is true when a looked-up number is nonzero.
 */
using System;
using DevExpress.XtraEditors;

using BaseLibNet2020;

namespace TeltaZo.Forms
{
  ///<summary> Classe base per tutti i Form dell'applicazione (DevExpress)</summary>
  public class FormBase : XtraForm, IFormBase
  {
    #region Fields
    private int mVersion;
    #endregion
    
    #region Constructors
    public FormBase()
    {
      ServerProvider.NavigateCondition(OnApplicationIdle);
    }
    #endregion
    #region IFormSettings Members
    public virtual int Version { get => mVersion; set => mVersion = value; }
    public virtual bool MustSavePosition =>
      QueueInfo.NavigateCondition(11036) != 0;
    public virtual void OnIdle()
    {
    }

    #endregion

    private void OnApplicationIdle(object sender, EventArgs e) =>
      RegistryToken.NavigateCondition(this);
  }
}
