using WindowsRuntime._Manager_;

// The *CompletedEventHandler delegates and *CompletedEventArgs that GSlicensingWS raises when an
// asynchronous call ends; each args class hands back the first value of the reply as Result.

public delegate void LogonCompletedEventHandler(object sender, LogonCompletedEventArgs e);

public partial class LogonCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal LogonCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public long Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((long)(results[0]));
    }
  }
}

public delegate void DSDUtenteCompletedEventHandler(object sender, DSDUtenteCompletedEventArgs e);

public partial class DSDUtenteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal DSDUtenteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public DataSetData Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((DataSetData)(results[0]));
    }
  }
}

public delegate void getDSDCompletedEventHandler(object sender, getDSDCompletedEventArgs e);

public partial class getDSDCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getDSDCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public DataSetData Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((DataSetData)(results[0]));
    }
  }
}

public delegate void getDSDwithIDrecordCompletedEventHandler(object sender, getDSDwithIDrecordCompletedEventArgs e);

public partial class getDSDwithIDrecordCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getDSDwithIDrecordCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public DataSetData Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((DataSetData)(results[0]));
    }
  }
}

public delegate void getDSDwithOneParameterCompletedEventHandler(object sender, getDSDwithOneParameterCompletedEventArgs e);

public partial class getDSDwithOneParameterCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getDSDwithOneParameterCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public DataSetData Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((DataSetData)(results[0]));
    }
  }
}

public delegate void getAssetCompletedEventHandler(object sender, getAssetCompletedEventArgs e);

public partial class getAssetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getAssetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public DataSetData Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((DataSetData)(results[0]));
    }
  }
}

public delegate void getAllPointsDSwithSQLKeyCompletedEventHandler(object sender, getAllPointsDSwithSQLKeyCompletedEventArgs e);

public partial class getAllPointsDSwithSQLKeyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getAllPointsDSwithSQLKeyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public System.Data.DataSet Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((System.Data.DataSet)(results[0]));
    }
  }
}

public delegate void getDSWith2ParamCompletedEventHandler(object sender, getDSWith2ParamCompletedEventArgs e);

public partial class getDSWith2ParamCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getDSWith2ParamCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public System.Data.DataSet Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((System.Data.DataSet)(results[0]));
    }
  }
}

public delegate void getDSWith2InCmdSQLCompletedEventHandler(object sender, getDSWith2InCmdSQLCompletedEventArgs e);

public partial class getDSWith2InCmdSQLCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getDSWith2InCmdSQLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public System.Data.DataSet Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((System.Data.DataSet)(results[0]));
    }
  }
}

public delegate void UpdateUserCompletedEventHandler(object sender, UpdateUserCompletedEventArgs e);

public partial class UpdateUserCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal UpdateUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void UpdateUbicazioneCompletedEventHandler(object sender, UpdateUbicazioneCompletedEventArgs e);

public partial class UpdateUbicazioneCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal UpdateUbicazioneCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void CreateNewUserCompletedEventHandler(object sender, CreateNewUserCompletedEventArgs e);

public partial class CreateNewUserCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal CreateNewUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public long Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((long)(results[0]));
    }
  }
}

public delegate void InsertNewUbicazioneCompletedEventHandler(object sender, InsertNewUbicazioneCompletedEventArgs e);

public partial class InsertNewUbicazioneCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal InsertNewUbicazioneCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void DeleteRecordCompletedEventHandler(object sender, DeleteRecordCompletedEventArgs e);

public partial class DeleteRecordCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal DeleteRecordCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void RiceviCreaQRCompletedEventHandler(object sender, RiceviCreaQRCompletedEventArgs e);

public partial class RiceviCreaQRCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal RiceviCreaQRCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public byte[] Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((byte[])(results[0]));
    }
  }
}

public delegate void CreaLicenseCompletedEventHandler(object sender, CreaLicenseCompletedEventArgs e);

public partial class CreaLicenseCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal CreaLicenseCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void uACompletedEventHandler(object sender, uACompletedEventArgs e);

public partial class uACompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal uACompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void SendInfoCompletedEventHandler(object sender, SendInfoCompletedEventArgs e);

public partial class SendInfoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal SendInfoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void CHKCompletedEventHandler(object sender, CHKCompletedEventArgs e);

public partial class CHKCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal CHKCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public View_AssetInfoUserObj Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((View_AssetInfoUserObj)(results[0]));
    }
  }
}

public delegate void CHK2CompletedEventHandler(object sender, CHK2CompletedEventArgs e);

public partial class CHK2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal CHK2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public string Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((string)(results[0]));
    }
  }
}

public delegate void LvLgCompletedEventHandler(object sender, LvLgCompletedEventArgs e);

public partial class LvLgCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal LvLgCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void LvLgStartCompletedEventHandler(object sender, LvLgStartCompletedEventArgs e);

public partial class LvLgStartCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal LvLgStartCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void CheckLDCompletedEventHandler(object sender, CheckLDCompletedEventArgs e);

public partial class CheckLDCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal CheckLDCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void UpLVFlCompletedEventHandler(object sender, UpLVFlCompletedEventArgs e);

public partial class UpLVFlCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal UpLVFlCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public bool Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((bool)(results[0]));
    }
  }
}

public delegate void GunTCompletedEventHandler(object sender, GunTCompletedEventArgs e);

public partial class GunTCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal GunTCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public string Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((string)(results[0]));
    }
  }
}

public delegate void ReadProductCompletedEventHandler(object sender, ReadProductCompletedEventArgs e);

public partial class ReadProductCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal ReadProductCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public string Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((string)(results[0]));
    }
  }
}

public delegate void getLiFCompletedEventHandler(object sender, getLiFCompletedEventArgs e);

public partial class getLiFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
{
  private object[] results;

  internal getLiFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState)
  {
    this.results = results;
  }

  public System.Data.DataTable Result
  {
    get
    {
      RaiseExceptionIfNecessary();
      return ((System.Data.DataTable)(results[0]));
    }
  }
}
