using System.CodeDom.Compiler;
using System.Diagnostics;
using System.ComponentModel;
using System.Web.Services;
using System.Xml.Serialization;
using System.Data;
using WindowsRuntime._Manager_;

[GeneratedCode("wsdl", "4.0.30319.18020")]
[DebuggerStepThrough()]
[DesignerCategory("code")]
[WebServiceBinding(Name = "GSlicensingWSSoap", Namespace = "http://tempuri.org/")]
public class GSlicensingWS : System.Web.Services.Protocols.SoapHttpClientProtocol
{
  private System.Threading.SendOrPostCallback LogonOperationCompleted;
  private System.Threading.SendOrPostCallback DSDUtenteOperationCompleted;
  private System.Threading.SendOrPostCallback getDSDOperationCompleted;
  private System.Threading.SendOrPostCallback getDSDwithIDrecordOperationCompleted;
  private System.Threading.SendOrPostCallback getDSDwithOneParameterOperationCompleted;
  private System.Threading.SendOrPostCallback getAssetOperationCompleted;
  private System.Threading.SendOrPostCallback getAllPointsDSwithSQLKeyOperationCompleted;
  private System.Threading.SendOrPostCallback getDSWith2ParamOperationCompleted;
  private System.Threading.SendOrPostCallback getDSWith2InCmdSQLOperationCompleted;
  private System.Threading.SendOrPostCallback UpdateUserOperationCompleted;
  private System.Threading.SendOrPostCallback UpdateUbicazioneOperationCompleted;
  private System.Threading.SendOrPostCallback CreateNewUserOperationCompleted;
  private System.Threading.SendOrPostCallback InsertNewUbicazioneOperationCompleted;
  private System.Threading.SendOrPostCallback DeleteRecordOperationCompleted;
  private System.Threading.SendOrPostCallback RiceviCreaQROperationCompleted;
  private System.Threading.SendOrPostCallback CreaLicenseOperationCompleted;
  private System.Threading.SendOrPostCallback uAOperationCompleted;
  private System.Threading.SendOrPostCallback SendInfoOperationCompleted;
  private System.Threading.SendOrPostCallback CHKOperationCompleted;
  private System.Threading.SendOrPostCallback CHK2OperationCompleted;
  private System.Threading.SendOrPostCallback LvLgOperationCompleted;
  private System.Threading.SendOrPostCallback LvLgStartOperationCompleted;
  private System.Threading.SendOrPostCallback CheckLDOperationCompleted;
  private System.Threading.SendOrPostCallback UpLVFlOperationCompleted;
  private System.Threading.SendOrPostCallback GunTOperationCompleted;
  private System.Threading.SendOrPostCallback ReadProductOperationCompleted;
  private System.Threading.SendOrPostCallback getLiFOperationCompleted;

  public GSlicensingWS(string url)
  {
    Url = url;
  }
  
  public event LogonCompletedEventHandler LogonCompleted;
  public event DSDUtenteCompletedEventHandler DSDUtenteCompleted;
  public event getDSDCompletedEventHandler getDSDCompleted;
  public event getDSDwithIDrecordCompletedEventHandler getDSDwithIDrecordCompleted;
  public event getDSDwithOneParameterCompletedEventHandler getDSDwithOneParameterCompleted;
  public event getAssetCompletedEventHandler getAssetCompleted;
  public event getAllPointsDSwithSQLKeyCompletedEventHandler getAllPointsDSwithSQLKeyCompleted;
  public event getDSWith2ParamCompletedEventHandler getDSWith2ParamCompleted;
  public event getDSWith2InCmdSQLCompletedEventHandler getDSWith2InCmdSQLCompleted;
  public event UpdateUserCompletedEventHandler UpdateUserCompleted;
  public event UpdateUbicazioneCompletedEventHandler UpdateUbicazioneCompleted;
  public event CreateNewUserCompletedEventHandler CreateNewUserCompleted;
  public event InsertNewUbicazioneCompletedEventHandler InsertNewUbicazioneCompleted;
  public event DeleteRecordCompletedEventHandler DeleteRecordCompleted;
  public event RiceviCreaQRCompletedEventHandler RiceviCreaQRCompleted;
  public event CreaLicenseCompletedEventHandler CreaLicenseCompleted;
  public event uACompletedEventHandler uACompleted;
  public event SendInfoCompletedEventHandler SendInfoCompleted;
  public event CHKCompletedEventHandler CHKCompleted;
  public event CHK2CompletedEventHandler CHK2Completed;
  public event LvLgCompletedEventHandler LvLgCompleted;
  public event LvLgStartCompletedEventHandler LvLgStartCompleted;
  public event CheckLDCompletedEventHandler CheckLDCompleted;
  public event UpLVFlCompletedEventHandler UpLVFlCompleted;
  public event GunTCompletedEventHandler GunTCompleted;
  public event ReadProductCompletedEventHandler ReadProductCompleted;
  public event getLiFCompletedEventHandler getLiFCompleted;

  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Logon", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public long Logon(string username, string password, string Key) {
    object[] results = Invoke("Logon", new object[] {username, password, Key});
    return ((long)(results[0]));
  }
  
  public System.IAsyncResult BeginLogon(string username, string password, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("Logon", new object[] {username, password, Key}, callback, asyncState);
  }
  
  public long EndLogon(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((long)(results[0]));
  }
  
  public void LogonAsync(string username, string password, string Key) {
    LogonAsync(username, password, Key, null);
  }
  
  public void LogonAsync(string username, string password, string Key, object userState) {
    if ((LogonOperationCompleted == null)) {
      LogonOperationCompleted = new System.Threading.SendOrPostCallback(OnLogonOperationCompleted);
    }
    InvokeAsync("Logon", new object[] {username, password, Key}, LogonOperationCompleted, userState);
  }
  
  private void OnLogonOperationCompleted(object arg) {
    if ((LogonCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      LogonCompleted(this, new LogonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DSDUtente", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public DataSetData DSDUtente(string username, string password, string Key, long idutente) {
    object[] results = Invoke("DSDUtente", new object[] {username, password, Key, idutente});
    return ((DataSetData)(results[0]));
  }
  
  public System.IAsyncResult BeginDSDUtente(string username, string password, string Key, long idutente, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("DSDUtente", new object[] {username, password, Key, idutente}, callback, asyncState);
  }
  
  public DataSetData EndDSDUtente(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((DataSetData)(results[0]));
  }
  
  public void DSDUtenteAsync(string username, string password, string Key, long idutente) {
    DSDUtenteAsync(username, password, Key, idutente, null);
  }
  
  public void DSDUtenteAsync(string username, string password, string Key, long idutente, object userState) {
    if ((DSDUtenteOperationCompleted == null)) {
      DSDUtenteOperationCompleted = new System.Threading.SendOrPostCallback(OnDSDUtenteOperationCompleted);
    }
    InvokeAsync("DSDUtente", new object[] {username, password, Key, idutente}, DSDUtenteOperationCompleted, userState);
  }
  
  private void OnDSDUtenteOperationCompleted(object arg) {
    if ((DSDUtenteCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      DSDUtenteCompleted(this, new DSDUtenteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }

  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDSD", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public DataSetData getDSD(string KeyQuery, string userid, string Key) {
    object[] results = Invoke("getDSD", new object[] {KeyQuery, userid, Key});
    return ((DataSetData)(results[0]));
  }

  public System.IAsyncResult BegingetDSD(string KeyQuery, string userid, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getDSD", new object[] {KeyQuery, userid, Key}, callback, asyncState);
  }

  public DataSetData EndgetDSD(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((DataSetData)(results[0]));
  }

  public void getDSDAsync(string KeyQuery, string userid, string Key) {
    getDSDAsync(KeyQuery, userid, Key, null);
  }
  
  public void getDSDAsync(string KeyQuery, string userid, string Key, object userState) {
    if ((getDSDOperationCompleted == null)) {
      getDSDOperationCompleted = new System.Threading.SendOrPostCallback(OngetDSDOperationCompleted);
    }
    InvokeAsync("getDSD", new object[] {KeyQuery, userid, Key}, getDSDOperationCompleted, userState);
  }
  
  private void OngetDSDOperationCompleted(object arg) {
    if ((getDSDCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getDSDCompleted(this, new getDSDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDSDwithIDrecord", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public DataSetData getDSDwithIDrecord(string KeyQuery, string param, string Key) {
    object[] results = Invoke("getDSDwithIDrecord", new object[] {KeyQuery, param, Key});
    return ((DataSetData)(results[0]));
  }
  
  public System.IAsyncResult BegingetDSDwithIDrecord(string KeyQuery, string param, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getDSDwithIDrecord", new object[] {KeyQuery, param, Key}, callback, asyncState);
  }
  
  public DataSetData EndgetDSDwithIDrecord(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((DataSetData)(results[0]));
  }
  
  public void getDSDwithIDrecordAsync(string KeyQuery, string param, string Key) {
    getDSDwithIDrecordAsync(KeyQuery, param, Key, null);
  }
  
  public void getDSDwithIDrecordAsync(string KeyQuery, string param, string Key, object userState) {
    if ((getDSDwithIDrecordOperationCompleted == null)) {
      getDSDwithIDrecordOperationCompleted = new System.Threading.SendOrPostCallback(OngetDSDwithIDrecordOperationCompleted);
    }
    InvokeAsync("getDSDwithIDrecord", new object[] {KeyQuery, param, Key}, getDSDwithIDrecordOperationCompleted, userState);
  }
  
  private void OngetDSDwithIDrecordOperationCompleted(object arg) {
    if ((getDSDwithIDrecordCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getDSDwithIDrecordCompleted(this, new getDSDwithIDrecordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDSDwithOneParameter", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public DataSetData getDSDwithOneParameter(string KeyQuery, string param, string Key) {
    object[] results = Invoke("getDSDwithOneParameter", new object[] {KeyQuery, param, Key});
    return ((DataSetData)(results[0]));
  }
  
  public System.IAsyncResult BegingetDSDwithOneParameter(string KeyQuery, string param, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getDSDwithOneParameter", new object[] {KeyQuery, param, Key}, callback, asyncState);
  }
  
  public DataSetData EndgetDSDwithOneParameter(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((DataSetData)(results[0]));
  }
  
  public void getDSDwithOneParameterAsync(string KeyQuery, string param, string Key) {
    getDSDwithOneParameterAsync(KeyQuery, param, Key, null);
  }
  
  public void getDSDwithOneParameterAsync(string KeyQuery, string param, string Key, object userState) {
    if ((getDSDwithOneParameterOperationCompleted == null)) {
      getDSDwithOneParameterOperationCompleted = new System.Threading.SendOrPostCallback(OngetDSDwithOneParameterOperationCompleted);
    }
    InvokeAsync("getDSDwithOneParameter", new object[] {KeyQuery, param, Key}, getDSDwithOneParameterOperationCompleted, userState);
  }
  
  private void OngetDSDwithOneParameterOperationCompleted(object arg) {
    if ((getDSDwithOneParameterCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getDSDwithOneParameterCompleted(this, new getDSDwithOneParameterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getAsset", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public DataSetData getAsset(string KeyQuery, string id) {
    object[] results = Invoke("getAsset", new object[] {KeyQuery, id});
    return ((DataSetData)(results[0]));
  }
  
  public System.IAsyncResult BegingetAsset(string KeyQuery, string id, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getAsset", new object[] {KeyQuery, id}, callback, asyncState);
  }
  
  public DataSetData EndgetAsset(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((DataSetData)(results[0]));
  }
  
  public void getAssetAsync(string KeyQuery, string id) {
    getAssetAsync(KeyQuery, id, null);
  }
  
  public void getAssetAsync(string KeyQuery, string id, object userState) {
    if ((getAssetOperationCompleted == null)) {
      getAssetOperationCompleted = new System.Threading.SendOrPostCallback(OngetAssetOperationCompleted);
    }
    InvokeAsync("getAsset", new object[] {KeyQuery, id}, getAssetOperationCompleted, userState);
  }
  
  private void OngetAssetOperationCompleted(object arg) {
    if ((getAssetCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getAssetCompleted(this, new getAssetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getAllPointsDSwithSQLKey", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public System.Data.DataSet getAllPointsDSwithSQLKey(string SQLKey, string userid, string Key) {
    object[] results = Invoke("getAllPointsDSwithSQLKey", new object[] {SQLKey, userid, Key});
    return ((System.Data.DataSet)(results[0]));
  }
  
  public System.IAsyncResult BegingetAllPointsDSwithSQLKey(string SQLKey, string userid, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getAllPointsDSwithSQLKey", new object[] {SQLKey, userid, Key}, callback, asyncState);
  }
  
  public System.Data.DataSet EndgetAllPointsDSwithSQLKey(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((System.Data.DataSet)(results[0]));
  }
  
  public void getAllPointsDSwithSQLKeyAsync(string SQLKey, string userid, string Key) {
    getAllPointsDSwithSQLKeyAsync(SQLKey, userid, Key, null);
  }
  
  public void getAllPointsDSwithSQLKeyAsync(string SQLKey, string userid, string Key, object userState) {
    if ((getAllPointsDSwithSQLKeyOperationCompleted == null)) {
      getAllPointsDSwithSQLKeyOperationCompleted = new System.Threading.SendOrPostCallback(OngetAllPointsDSwithSQLKeyOperationCompleted);
    }
    InvokeAsync("getAllPointsDSwithSQLKey", new object[] {SQLKey, userid, Key}, getAllPointsDSwithSQLKeyOperationCompleted, userState);
  }
  
  private void OngetAllPointsDSwithSQLKeyOperationCompleted(object arg) {
    if ((getAllPointsDSwithSQLKeyCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getAllPointsDSwithSQLKeyCompleted(this, new getAllPointsDSwithSQLKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDSWith2Param", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public System.Data.DataSet getDSWith2Param(string SQLKey, string param1, string param2, string Key) {
    object[] results = Invoke("getDSWith2Param", new object[] {SQLKey, param1, param2, Key});
    return ((System.Data.DataSet)(results[0]));
  }
  
  public System.IAsyncResult BegingetDSWith2Param(string SQLKey, string param1, string param2, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getDSWith2Param", new object[] {SQLKey, param1, param2, Key}, callback, asyncState);
  }
  
  public System.Data.DataSet EndgetDSWith2Param(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((System.Data.DataSet)(results[0]));
  }
  
  public void getDSWith2ParamAsync(string SQLKey, string param1, string param2, string Key) {
    getDSWith2ParamAsync(SQLKey, param1, param2, Key, null);
  }
  
  public void getDSWith2ParamAsync(string SQLKey, string param1, string param2, string Key, object userState) {
    if ((getDSWith2ParamOperationCompleted == null)) {
      getDSWith2ParamOperationCompleted = new System.Threading.SendOrPostCallback(OngetDSWith2ParamOperationCompleted);
    }
    InvokeAsync("getDSWith2Param", new object[] {SQLKey, param1, param2, Key}, getDSWith2ParamOperationCompleted, userState);
  }
  
  private void OngetDSWith2ParamOperationCompleted(object arg) {
    if ((getDSWith2ParamCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getDSWith2ParamCompleted(this, new getDSWith2ParamCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getDSWith2InCmdSQL", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public System.Data.DataSet getDSWith2InCmdSQL(string SQLKey, string param1, string param2, string Key) {
    object[] results = Invoke("getDSWith2InCmdSQL", new object[] {SQLKey, param1, param2, Key});
    return ((System.Data.DataSet)(results[0]));
  }
  
  public System.IAsyncResult BegingetDSWith2InCmdSQL(string SQLKey, string param1, string param2, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getDSWith2InCmdSQL", new object[] {SQLKey, param1, param2, Key}, callback, asyncState);
  }
  
  public System.Data.DataSet EndgetDSWith2InCmdSQL(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((System.Data.DataSet)(results[0]));
  }
  
  public void getDSWith2InCmdSQLAsync(string SQLKey, string param1, string param2, string Key) {
    getDSWith2InCmdSQLAsync(SQLKey, param1, param2, Key, null);
  }
  
  public void getDSWith2InCmdSQLAsync(string SQLKey, string param1, string param2, string Key, object userState) {
    if ((getDSWith2InCmdSQLOperationCompleted == null)) {
      getDSWith2InCmdSQLOperationCompleted = new System.Threading.SendOrPostCallback(OngetDSWith2InCmdSQLOperationCompleted);
    }
    InvokeAsync("getDSWith2InCmdSQL", new object[] {SQLKey, param1, param2, Key}, getDSWith2InCmdSQLOperationCompleted, userState);
  }
  
  private void OngetDSWith2InCmdSQLOperationCompleted(object arg) {
    if ((getDSWith2InCmdSQLCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getDSWith2InCmdSQLCompleted(this, new getDSWith2InCmdSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateUser", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool UpdateUser(Utente myUser, string SQLKey, long idrecord, string Key) {
    object[] results = Invoke("UpdateUser", new object[] {myUser, SQLKey, idrecord, Key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginUpdateUser(Utente myUser, string SQLKey, long idrecord, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("UpdateUser", new object[] {myUser, SQLKey, idrecord, Key}, callback, asyncState);
  }
  
  public bool EndUpdateUser(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void UpdateUserAsync(Utente myUser, string SQLKey, long idrecord, string Key) {
    UpdateUserAsync(myUser, SQLKey, idrecord, Key, null);
  }
  
  public void UpdateUserAsync(Utente myUser, string SQLKey, long idrecord, string Key, object userState) {
    if ((UpdateUserOperationCompleted == null)) {
      UpdateUserOperationCompleted = new System.Threading.SendOrPostCallback(OnUpdateUserOperationCompleted);
    }
    InvokeAsync("UpdateUser", new object[] {myUser, SQLKey, idrecord, Key}, UpdateUserOperationCompleted, userState);
  }
  
  private void OnUpdateUserOperationCompleted(object arg) {
    if ((UpdateUserCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      UpdateUserCompleted(this, new UpdateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateUbicazione", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool UpdateUbicazione(Ubicazione myUb, string SQLKey, long idrecord, string Key) {
    object[] results = Invoke("UpdateUbicazione", new object[] {myUb, SQLKey, idrecord, Key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginUpdateUbicazione(Ubicazione myUb, string SQLKey, long idrecord, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("UpdateUbicazione", new object[] {myUb, SQLKey, idrecord, Key}, callback, asyncState);
  }
  
  public bool EndUpdateUbicazione(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void UpdateUbicazioneAsync(Ubicazione myUb, string SQLKey, long idrecord, string Key) {
    UpdateUbicazioneAsync(myUb, SQLKey, idrecord, Key, null);
  }
  
  public void UpdateUbicazioneAsync(Ubicazione myUb, string SQLKey, long idrecord, string Key, object userState) {
    if ((UpdateUbicazioneOperationCompleted == null)) {
      UpdateUbicazioneOperationCompleted = new System.Threading.SendOrPostCallback(OnUpdateUbicazioneOperationCompleted);
    }
    InvokeAsync("UpdateUbicazione", new object[] {myUb, SQLKey, idrecord, Key}, UpdateUbicazioneOperationCompleted, userState);
  }
  
  private void OnUpdateUbicazioneOperationCompleted(object arg) {
    if ((UpdateUbicazioneCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      UpdateUbicazioneCompleted(this, new UpdateUbicazioneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateNewUser", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public long CreateNewUser(UsersGS myuser, string userid, long idrecord, string Key) {
    object[] results = Invoke("CreateNewUser", new object[] {myuser, userid, idrecord, Key});
    return ((long)(results[0]));
  }
  
  public System.IAsyncResult BeginCreateNewUser(UsersGS myuser, string userid, long idrecord, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("CreateNewUser", new object[] {myuser, userid, idrecord, Key}, callback, asyncState);
  }
  
  public long EndCreateNewUser(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((long)(results[0]));
  }
  
  public void CreateNewUserAsync(UsersGS myuser, string userid, long idrecord, string Key) {
    CreateNewUserAsync(myuser, userid, idrecord, Key, null);
  }
  
  public void CreateNewUserAsync(UsersGS myuser, string userid, long idrecord, string Key, object userState) {
    if ((CreateNewUserOperationCompleted == null)) {
      CreateNewUserOperationCompleted = new System.Threading.SendOrPostCallback(OnCreateNewUserOperationCompleted);
    }
    InvokeAsync("CreateNewUser", new object[] {myuser, userid, idrecord, Key}, CreateNewUserOperationCompleted, userState);
  }
  
  private void OnCreateNewUserOperationCompleted(object arg) {
    if ((CreateNewUserCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      CreateNewUserCompleted(this, new CreateNewUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertNewUbicazione", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool InsertNewUbicazione(Ubicazione ub, long idrecord, string Key) {
    object[] results = Invoke("InsertNewUbicazione", new object[] {ub, idrecord, Key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginInsertNewUbicazione(Ubicazione ub, long idrecord, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("InsertNewUbicazione", new object[] {ub, idrecord, Key}, callback, asyncState);
  }
  
  public bool EndInsertNewUbicazione(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void InsertNewUbicazioneAsync(Ubicazione ub, long idrecord, string Key) {
    InsertNewUbicazioneAsync(ub, idrecord, Key, null);
  }
  
  public void InsertNewUbicazioneAsync(Ubicazione ub, long idrecord, string Key, object userState) {
    if ((InsertNewUbicazioneOperationCompleted == null)) {
      InsertNewUbicazioneOperationCompleted = new System.Threading.SendOrPostCallback(OnInsertNewUbicazioneOperationCompleted);
    }
    InvokeAsync("InsertNewUbicazione", new object[] {ub, idrecord, Key}, InsertNewUbicazioneOperationCompleted, userState);
  }
  
  private void OnInsertNewUbicazioneOperationCompleted(object arg) {
    if ((InsertNewUbicazioneCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      InsertNewUbicazioneCompleted(this, new InsertNewUbicazioneCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteRecord", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool DeleteRecord(string userid, string SQLKey, long idrecord, string Key) {
    object[] results = Invoke("DeleteRecord", new object[] {userid, SQLKey, idrecord, Key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginDeleteRecord(string userid, string SQLKey, long idrecord, string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("DeleteRecord", new object[] {userid, SQLKey, idrecord, Key}, callback, asyncState);
  }
  
  public bool EndDeleteRecord(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void DeleteRecordAsync(string userid, string SQLKey, long idrecord, string Key) {
    DeleteRecordAsync(userid, SQLKey, idrecord, Key, null);
  }
  
  public void DeleteRecordAsync(string userid, string SQLKey, long idrecord, string Key, object userState) {
    if ((DeleteRecordOperationCompleted == null)) {
      DeleteRecordOperationCompleted = new System.Threading.SendOrPostCallback(OnDeleteRecordOperationCompleted);
    }
    InvokeAsync("DeleteRecord", new object[] {userid, SQLKey, idrecord, Key}, DeleteRecordOperationCompleted, userState);
  }
  
  private void OnDeleteRecordOperationCompleted(object arg) {
    if ((DeleteRecordCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      DeleteRecordCompleted(this, new DeleteRecordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RiceviCreaQR", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  [return: System.Xml.Serialization.XmlElementAttribute(DataType = "base64Binary")]
  public byte[] RiceviCreaQR(string CodiceUbicazione) {
    object[] results = Invoke("RiceviCreaQR", new object[] { CodiceUbicazione});
    return ((byte[])(results[0]));
  }
  
  public System.IAsyncResult BeginRiceviCreaQR(string CodiceUbicazione, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("RiceviCreaQR", new object[] { CodiceUbicazione}, callback, asyncState);
  }
  
  public byte[] EndRiceviCreaQR(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((byte[])(results[0]));
  }
  
  public void RiceviCreaQRAsync(string CodiceUbicazione) {
    RiceviCreaQRAsync(CodiceUbicazione, null);
  }
  
  public void RiceviCreaQRAsync(string CodiceUbicazione, object userState) {
    if ((RiceviCreaQROperationCompleted == null)) {
      RiceviCreaQROperationCompleted = new System.Threading.SendOrPostCallback(OnRiceviCreaQROperationCompleted);
    }
    InvokeAsync("RiceviCreaQR", new object[] { CodiceUbicazione}, RiceviCreaQROperationCompleted, userState);
  }
  
  private void OnRiceviCreaQROperationCompleted(object arg) {
    if ((RiceviCreaQRCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      RiceviCreaQRCompleted(this, new RiceviCreaQRCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }

  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreaLicense", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool CreaLicense(AssetSW _recAssetSW, ModulesFeatures[] _VectorModulesFeatures, UsersGS _recUserGS, Modules _recModules, string key) {
    object[] results = Invoke("CreaLicense", new object[] {_recAssetSW, _VectorModulesFeatures, _recUserGS, _recModules, key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginCreaLicense(AssetSW _recAssetSW, ModulesFeatures[] _VectorModulesFeatures, UsersGS _recUserGS, Modules _recModules, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("CreaLicense", new object[] {_recAssetSW, _VectorModulesFeatures, _recUserGS, _recModules, key}, callback, asyncState);
  }
  
  public bool EndCreaLicense(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void CreaLicenseAsync(AssetSW _recAssetSW, ModulesFeatures[] _VectorModulesFeatures, UsersGS _recUserGS, Modules _recModules, string key) {
    CreaLicenseAsync(_recAssetSW, _VectorModulesFeatures, _recUserGS, _recModules, key, null);
  }
  
  public void CreaLicenseAsync(AssetSW _recAssetSW, ModulesFeatures[] _VectorModulesFeatures, UsersGS _recUserGS, Modules _recModules, string key, object userState) {
    if ((CreaLicenseOperationCompleted == null)) {
      CreaLicenseOperationCompleted = new System.Threading.SendOrPostCallback(OnCreaLicenseOperationCompleted);
    }
    InvokeAsync("CreaLicense", new object[] {_recAssetSW, _VectorModulesFeatures, _recUserGS, _recModules, key}, CreaLicenseOperationCompleted, userState);
  }
  
  private void OnCreaLicenseOperationCompleted(object arg) {
    if ((CreaLicenseCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      CreaLicenseCompleted(this, new CreaLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/uA", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool uA(string Key, string email, string iduser, string leasedate, int canupdate, string username, string password, string enabled, string idasset, string dataattivazione, string idModuleFeature, string DateUPVB, string DateEndVB, string DateUPSM, string DateEndSM, string DateUPRS, string DateEndRS, string DateUPFP, string DateEndFP, string DateUPMG, string DateEndMG, string DateUPMC, string DateEndMC, string DateUPEU, string DateEndEU, string versioncode) {
    object[] results = Invoke("uA", new object[] {Key, email, iduser, leasedate, canupdate, username, password, enabled, idasset, dataattivazione, idModuleFeature, DateUPVB, DateEndVB, DateUPSM, DateEndSM, DateUPRS, DateEndRS, DateUPFP, DateEndFP, DateUPMG, DateEndMG, DateUPMC, DateEndMC, DateUPEU, DateEndEU, versioncode});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginuA(string Key, string email, string iduser, string leasedate, int canupdate, string username, string password, string enabled, string idasset, string dataattivazione, string idModuleFeature, string DateUPVB, string DateEndVB, string DateUPSM, string DateEndSM, string DateUPRS, string DateEndRS, string DateUPFP, string DateEndFP, string DateUPMG, string DateEndMG, string DateUPMC, string DateEndMC, string DateUPEU, string DateEndEU, string versioncode, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("uA", new object[] {Key, email, iduser, leasedate, canupdate, username, password, enabled, idasset, dataattivazione, idModuleFeature, DateUPVB, DateEndVB, DateUPSM, DateEndSM, DateUPRS, DateEndRS, DateUPFP, DateEndFP, DateUPMG, DateEndMG, DateUPMC, DateEndMC, DateUPEU, DateEndEU, versioncode}, callback, asyncState);
  }
  
  public bool EnduA(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void uAAsync(string Key, string email, string iduser, string leasedate, int canupdate, string username, string password, string enabled, string idasset, string dataattivazione, string idModuleFeature, string DateUPVB, string DateEndVB, string DateUPSM, string DateEndSM, string DateUPRS, string DateEndRS, string DateUPFP, string DateEndFP, string DateUPMG, string DateEndMG, string DateUPMC, string DateEndMC, string DateUPEU, string DateEndEU, string versioncode) {
    uAAsync(Key, email, iduser, leasedate, canupdate, username, password, enabled, idasset, dataattivazione, idModuleFeature, DateUPVB, DateEndVB, DateUPSM, DateEndSM, DateUPRS, DateEndRS, DateUPFP, DateEndFP, DateUPMG, DateEndMG, DateUPMC, DateEndMC, DateUPEU, DateEndEU, versioncode, null);
  }
  
  public void uAAsync(string Key, string email, string iduser, string leasedate, int canupdate, string username, string password, string enabled, string idasset, string dataattivazione, string idModuleFeature, string DateUPVB, string DateEndVB, string DateUPSM, string DateEndSM, string DateUPRS, string DateEndRS, string DateUPFP, string DateEndFP, string DateUPMG, string DateEndMG, string DateUPMC, string DateEndMC, string DateUPEU, string DateEndEU, string versioncode, object userState) {
    if ((uAOperationCompleted == null)) {
      uAOperationCompleted = new System.Threading.SendOrPostCallback(OnuAOperationCompleted);
    }
    InvokeAsync("uA", new object[] {Key, email, iduser, leasedate, canupdate, username, password, enabled, idasset, dataattivazione, idModuleFeature, DateUPVB, DateEndVB, DateUPSM, DateEndSM, DateUPRS, DateEndRS, DateUPFP, DateEndFP, DateUPMG, DateEndMG, DateUPMC, DateEndMC, DateUPEU, DateEndEU, versioncode}, uAOperationCompleted, userState);
  }
  
  private void OnuAOperationCompleted(object arg) {
    if ((uACompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      uACompleted(this, new uACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }

  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendInfo", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool SendInfo(System.Data.DataTable dt, long iduser, string key) {
    object[] results = Invoke("SendInfo", new object[] {dt, iduser, key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginSendInfo(System.Data.DataTable dt, long iduser, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("SendInfo", new object[] {dt, iduser, key}, callback, asyncState);
  }
  
  public bool EndSendInfo(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void SendInfoAsync(System.Data.DataTable dt, long iduser, string key) {
    SendInfoAsync(dt, iduser, key, null);
  }
  
  public void SendInfoAsync(System.Data.DataTable dt, long iduser, string key, object userState) {
    if ((SendInfoOperationCompleted == null)) {
      SendInfoOperationCompleted = new System.Threading.SendOrPostCallback(OnSendInfoOperationCompleted);
    }
    InvokeAsync("SendInfo", new object[] {dt, iduser, key}, SendInfoOperationCompleted, userState);
  }
  
  private void OnSendInfoOperationCompleted(object arg) {
    if ((SendInfoCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      SendInfoCompleted(this, new SendInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CHK", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public View_AssetInfoUserObj CHK(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName) {
    object[] results = Invoke("CHK", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName});
    return ((View_AssetInfoUserObj)(results[0]));
  }
  
  public System.IAsyncResult BeginCHK(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("CHK", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName}, callback, asyncState);
  }
  
  public View_AssetInfoUserObj EndCHK(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((View_AssetInfoUserObj)(results[0]));
  }
  
  public void CHKAsync(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName) {
    CHKAsync(Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName, null);
  }
  
  public void CHKAsync(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName, object userState) {
    if ((CHKOperationCompleted == null)) {
      CHKOperationCompleted = new System.Threading.SendOrPostCallback(OnCHKOperationCompleted);
    }
    InvokeAsync("CHK", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName}, CHKOperationCompleted, userState);
  }
  
  private void OnCHKOperationCompleted(object arg) {
    if ((CHKCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      CHKCompleted(this, new CHKCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CHK2", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public string CHK2(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName) {
    object[] results = Invoke("CHK2", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName});
    return ((string)(results[0]));
  }
  
  public System.IAsyncResult BeginCHK2(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("CHK2", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName}, callback, asyncState);
  }
  
  public string EndCHK2(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((string)(results[0]));
  }
  
  public void CHK2Async(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName) {
    CHK2Async(Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName, null);
  }
  
  public void CHK2Async(string Key, string username, string password, string idAsset, string iduser, string addonCode, string _discoveredProcessorID, string _discoveredMotherboardSN, string _discoveredRegistryInstallDate, string _discoveredComputerUUID, string _discoveredComputerIdenNumber, string _discoveredSerialNumberOS, string _MachineName, object userState) {
    if ((CHK2OperationCompleted == null)) {
      CHK2OperationCompleted = new System.Threading.SendOrPostCallback(OnCHK2OperationCompleted);
    }
    InvokeAsync("CHK2", new object[] {Key, username, password, idAsset, iduser, addonCode, _discoveredProcessorID, _discoveredMotherboardSN, _discoveredRegistryInstallDate, _discoveredComputerUUID, _discoveredComputerIdenNumber, _discoveredSerialNumberOS, _MachineName}, CHK2OperationCompleted, userState);
  }
  
  private void OnCHK2OperationCompleted(object arg) {
    if ((CHK2Completed != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      CHK2Completed(this, new CHK2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LvLg", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool LvLg(string Key, long iduser, long idAsset, string Module, string Message, string error) {
    object[] results = Invoke("LvLg", new object[] {Key, iduser, idAsset, Module, Message, error});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginLvLg(string Key, long iduser, long idAsset, string Module, string Message, string error, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("LvLg", new object[] {Key, iduser, idAsset, Module, Message, error}, callback, asyncState);
  }
  
  public bool EndLvLg(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void LvLgAsync(string Key, long iduser, long idAsset, string Module, string Message, string error) {
    LvLgAsync(Key, iduser, idAsset, Module, Message, error, null);
  }
  
  public void LvLgAsync(string Key, long iduser, long idAsset, string Module, string Message, string error, object userState) {
    if ((LvLgOperationCompleted == null)) {
      LvLgOperationCompleted = new System.Threading.SendOrPostCallback(OnLvLgOperationCompleted);
    }
    InvokeAsync("LvLg", new object[] {Key, iduser, idAsset, Module, Message, error}, LvLgOperationCompleted, userState);
  }
  
  private void OnLvLgOperationCompleted(object arg) {
    if ((LvLgCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      LvLgCompleted(this, new LvLgCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LvLgStart", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool LvLgStart(long iduser, string key) {
    object[] results = Invoke("LvLgStart", new object[] {iduser, key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginLvLgStart(long iduser, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("LvLgStart", new object[] {iduser, key}, callback, asyncState);
  }
  
  public bool EndLvLgStart(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void LvLgStartAsync(long iduser, string key) {
    LvLgStartAsync(iduser, key, null);
  }
  
  public void LvLgStartAsync(long iduser, string key, object userState) {
    if ((LvLgStartOperationCompleted == null)) {
      LvLgStartOperationCompleted = new System.Threading.SendOrPostCallback(OnLvLgStartOperationCompleted);
    }
    InvokeAsync("LvLgStart", new object[] {iduser, key}, LvLgStartOperationCompleted, userState);
  }
  
  private void OnLvLgStartOperationCompleted(object arg) {
    if ((LvLgStartCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      LvLgStartCompleted(this, new LvLgStartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLD", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool CheckLD(long iduser, string key) {
    object[] results = Invoke("CheckLD", new object[] {iduser, key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginCheckLD(long iduser, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("CheckLD", new object[] {iduser, key}, callback, asyncState);
  }
  
  public bool EndCheckLD(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void CheckLDAsync(long iduser, string key) {
    CheckLDAsync(iduser, key, null);
  }
  
  public void CheckLDAsync(long iduser, string key, object userState) {
    if ((CheckLDOperationCompleted == null)) {
      CheckLDOperationCompleted = new System.Threading.SendOrPostCallback(OnCheckLDOperationCompleted);
    }
    InvokeAsync("CheckLD", new object[] {iduser, key}, CheckLDOperationCompleted, userState);
  }
  
  private void OnCheckLDOperationCompleted(object arg) {
    if ((CheckLDCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      CheckLDCompleted(this, new CheckLDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpLVFl", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public bool UpLVFl(long iduser, string key) {
    object[] results = Invoke("UpLVFl", new object[] {iduser, key});
    return ((bool)(results[0]));
  }
  
  public System.IAsyncResult BeginUpLVFl(long iduser, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("UpLVFl", new object[] {iduser, key}, callback, asyncState);
  }
  
  public bool EndUpLVFl(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((bool)(results[0]));
  }
  
  public void UpLVFlAsync(long iduser, string key) {
    UpLVFlAsync(iduser, key, null);
  }
  
  public void UpLVFlAsync(long iduser, string key, object userState) {
    if ((UpLVFlOperationCompleted == null)) {
      UpLVFlOperationCompleted = new System.Threading.SendOrPostCallback(OnUpLVFlOperationCompleted);
    }
    InvokeAsync("UpLVFl", new object[] {iduser, key}, UpLVFlOperationCompleted, userState);
  }
  
  private void OnUpLVFlOperationCompleted(object arg) {
    if ((UpLVFlCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      UpLVFlCompleted(this, new UpLVFlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GunT", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public string GunT(string Key) {
    object[] results = Invoke("GunT", new object[] {Key});
    return ((string)(results[0]));
  }
  
  public System.IAsyncResult BeginGunT(string Key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("GunT", new object[] {Key}, callback, asyncState);
  }
  
  public string EndGunT(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((string)(results[0]));
  }
  
  public void GunTAsync(string Key) {
    GunTAsync(Key, null);
  }
  
  public void GunTAsync(string Key, object userState) {
    if ((GunTOperationCompleted == null)) {
      GunTOperationCompleted = new System.Threading.SendOrPostCallback(OnGunTOperationCompleted);
    }
    InvokeAsync("GunT", new object[] {Key}, GunTOperationCompleted, userState);
  }
  
  private void OnGunTOperationCompleted(object arg) {
    if ((GunTCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      GunTCompleted(this, new GunTCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReadProduct", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public string ReadProduct(string iduser, string password) {
    object[] results = Invoke("ReadProduct", new object[] {iduser, password});
    return ((string)(results[0]));
  }
  
  public System.IAsyncResult BeginReadProduct(string iduser, string password, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("ReadProduct", new object[] {iduser, password}, callback, asyncState);
  }
  
  public string EndReadProduct(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((string)(results[0]));
  }
  
  public void ReadProductAsync(string iduser, string password) {
    ReadProductAsync(iduser, password, null);
  }
  
  public void ReadProductAsync(string iduser, string password, object userState) {
    if ((ReadProductOperationCompleted == null)) {
      ReadProductOperationCompleted = new System.Threading.SendOrPostCallback(OnReadProductOperationCompleted);
    }
    InvokeAsync("ReadProduct", new object[] {iduser, password}, ReadProductOperationCompleted, userState);
  }
  
  private void OnReadProductOperationCompleted(object arg) {
    if ((ReadProductCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      ReadProductCompleted(this, new ReadProductCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getLiF", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
  public System.Data.DataTable getLiF(string u, string p, long id, string key) {
    object[] results = Invoke("getLiF", new object[] {u, p, id, key});
    return ((System.Data.DataTable)(results[0]));
  }
  
  public System.IAsyncResult BegingetLiF(string u, string p, long id, string key, System.AsyncCallback callback, object asyncState) {
    return BeginInvoke("getLiF", new object[] {u, p, id, key}, callback, asyncState);
  }
  
  public System.Data.DataTable EndgetLiF(System.IAsyncResult asyncResult) {
    object[] results = EndInvoke(asyncResult);
    return ((System.Data.DataTable)(results[0]));
  }
  
  public void getLiFAsync(string u, string p, long id, string key) {
    getLiFAsync(u, p, id, key, null);
  }
  
  public void getLiFAsync(string u, string p, long id, string key, object userState) {
    if ((getLiFOperationCompleted == null)) {
      getLiFOperationCompleted = new System.Threading.SendOrPostCallback(OngetLiFOperationCompleted);
    }
    InvokeAsync("getLiF", new object[] {u, p, id, key}, getLiFOperationCompleted, userState);
  }
  
  private void OngetLiFOperationCompleted(object arg) {
    if ((getLiFCompleted != null)) {
      System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
      getLiFCompleted(this, new getLiFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
    }
  }
  
  public new void CancelAsync(object userState) {
    base.CancelAsync(userState);
  }
}
