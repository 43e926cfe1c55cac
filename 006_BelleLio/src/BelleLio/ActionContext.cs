namespace BelleLio
{
	/// <summary>
	/// Adds no members; its serialized form comes entirely from SerializableChildDef.
	/// </summary>
	internal class ActionContext : TeltaZo.SerializableChildDef
	{
		public ActionContext()
		{   
		}
	}
}
