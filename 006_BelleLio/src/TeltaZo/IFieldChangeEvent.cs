/*
 * Combines four field interfaces and adds an OnChange event using EventHandler.
 */
using System;

namespace TeltaZo
{
	public interface IFieldChangeEvent : IRWDataField, IRDataField, IRField, IRWField
	{
		event EventHandler OnChange;
	}
}
