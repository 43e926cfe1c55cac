/*
 * A long run of one-line static helpers, each in its own sealed class and each named
 * NavigateCondition, takes a value and returns it converted or newly created. They fall into a few
 * kinds. Checked downcasts use as and yield null on a mismatch, while direct casts and unboxings
 * throw instead. Array factories create arrays of a given size, and length readers return an
 * array's length as nuint. RuntimeTypeHandle getters identify fixed types, in-place resets set a
 * ref struct or nullable to its default, and two helpers join strings. None keeps state, so they
 * can be called in any order.
 */
using System;
using System.Collections.Generic;

namespace BaseLibNet2020
{
    internal sealed class EditorContext
    {
        /// <summary>
        /// Returns null both for null input and for any object that is not a ConstructorInfo, such
        /// as the MethodInfo of an ordinary method, so callers must null-check.
        /// </summary>
        internal static System.Reflection.ConstructorInfo NavigateCondition(object optionsHeader)
        {
			return optionsHeader as System.Reflection.ConstructorInfo;
        }
    }

    internal sealed class EditorType
    {
        internal static TeltaZo.IFieldChanged NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.IFieldChanged;
        }
    }

    internal sealed class EmulatorEditor
    {
        /// <summary>
        /// Joins four strings with +, which treats null as empty: ("a", null, "b", null) gives
        /// "ab", and four nulls give an empty string, never null.
        /// </summary>
        internal static string NavigateCondition(string optionsHeader, string valuesEnabled, 
                string nodeInitialized, string namesInitialized)
        {
			return optionsHeader + valuesEnabled + nodeInitialized + namesInitialized;
        }
    }

    internal sealed class FileList
    {
        internal static DevExpress.XtraEditors.Repository.RepositoryItem NavigateCondition(object optionsHeader)
        {
			// A direct cast, unlike the as-based DriveLoader helper for the same type: a wrong
			// type throws InvalidCastException, while null passes through as null.
			return (DevExpress.XtraEditors.Repository.RepositoryItem)optionsHeader;
        }
    }

    internal sealed class FormStream
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            // This identifies the non-generic IEnumerable interface; Type.GetTypeFromHandle turns
            // the handle back into its Type object.
            return typeof(System.Collections.IEnumerable).TypeHandle;
        }
    }

    internal sealed class FormTable
    {
        internal static nuint NavigateCondition(System.Net.NetworkInformation.NetworkInterface[] optionsHeader)
        {
            // Reads the length as an unsigned native integer, so an array of 3 interfaces gives 3.
            // A null array throws NullReferenceException rather than returning 0.
            return (nuint)(optionsHeader.Length);
        }
    }

    internal sealed class FunctionQueue
    {
        /// <summary>
        /// Any Stream subclass, such as a MemoryStream, passes the as test and comes back typed as
        /// the base Stream.
        /// </summary>
        internal static System.IO.Stream NavigateCondition(object optionsHeader)
        {
			return optionsHeader as System.IO.Stream;
        }
    }

    internal sealed class GroupToken
    {
        internal static string NavigateCondition(object optionsHeader)
        {
			// Casts to string: null returns null, but a boxed int or any other non-string throws
			// InvalidCastException. PcitureEventArgs below returns null in that case instead.
			return (string)optionsHeader;
        }
    }

    internal sealed class IconProvider
    {
        internal static void NavigateCondition(ref System.Runtime.CompilerServices.TaskAwaiter<System.Net.WebSockets.WebSocketReceiveResult> optionsHeader)
        {
            // Clears the caller's awaiter variable through the ref; the task it was bound to is
            // not affected.
            optionsHeader = default;
        }
    }

    internal sealed class Image
    {
        internal static object[] NavigateCondition(int optionsHeader)
        {
            // The discard assignment leaves the result unchanged, since the expression's value is
            // the new array. A size of 0 gives an empty array, and a negative size throws
            // OverflowException.
            return _ = new object[optionsHeader];
        }
    }

    internal sealed class LineScope
    {
        internal static DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo;
        }
    }

    internal sealed class MemoryProvider
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            // Handle for int; the sibling helpers below return handles for short and bool the same
            // way.
            return typeof(int).TypeHandle;
        }
    }

    internal sealed class MenuItem
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(short).TypeHandle;
        }
    }

    internal sealed class MenuItemManager
    {
        internal static System.Xml.XmlNode NavigateCondition(object optionsHeader)
        {
			// Accepts any XmlNode subtype, such as XmlElement or XmlAttribute; other objects throw
			// InvalidCastException.
			return (System.Xml.XmlNode)optionsHeader;
        }
    }

    internal sealed class MenuTable
    {
        internal static nuint NavigateCondition(System.Reflection.ParameterInfo[] optionsHeader)
        {
            // A method with no parameters has an empty ParameterInfo array and so yields 0; a null
            // array throws.
            return (nuint)(optionsHeader.Length);
        }
    }

    internal sealed class MethodContext
    {
        internal static DevExpress.XtraEditors.BaseEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraEditors.BaseEdit;
        }
    }

    internal sealed class MethodEventArgs
    {
        internal static nuint NavigateCondition(string[] optionsHeader)
        {
            // For a string array of 2 elements the result is 2; null elements still count toward
            // the length.
            return (nuint)(optionsHeader.Length);
        }
    }

    internal sealed class MethodScope
    {
        internal static DevExpress.Data.Filtering.FunctionOperator NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.Data.Filtering.FunctionOperator;
        }
    }

    internal sealed class MethodTree
    {
        internal static Type[] NavigateCondition(int optionsHeader)
        {
            // Elements start as null: new Type[2] holds two nulls until each slot is filled. A
            // negative size throws OverflowException.
            return new Type[optionsHeader];
        }
    }

    internal sealed class Network
    {
        internal static Microsoft.CSharp.RuntimeBinder.CSharpArgumentInfo[] NavigateCondition(int optionsHeader)
        {
            // Same size rules as the other array factories: 0 gives an empty array, negative
            // throws OverflowException, and elements start null.
            return _ = new Microsoft.CSharp.RuntimeBinder.CSharpArgumentInfo[optionsHeader];
        }
    }

    internal sealed class Node
    {
        internal static System.Reflection.FieldInfo NavigateCondition(object optionsHeader)
        {
			// Only a FieldInfo passes; a PropertyInfo or another MemberInfo yields null.
			return optionsHeader as System.Reflection.FieldInfo;
        }
    }

    internal sealed class NodeSerializer
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            // Obtaining this handle requires the DevExpress assembly that defines the type to
            // load.
            return typeof(DevExpress.Forms.Message).TypeHandle;
        }
    }

    internal sealed class NodeStack
    {
        internal static TeltaZo.IRDataField NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.IRDataField;
        }
    }

    internal sealed class NodeToken
    {
        internal static void NavigateCondition(ref System.Runtime.CompilerServices.TaskAwaiter optionsHeader)
        {
            // Resets the caller's awaiter to default through the ref, as IconProvider does for the
            // generic awaiter.
            optionsHeader = default;
        }
    }

    internal sealed class OptionsQueue
    {
        internal static System.Drawing.Color NavigateCondition(object optionsHeader)
        {
			// Unboxing needs a boxed Color exactly: null throws NullReferenceException, and any
			// other boxed struct throws InvalidCastException.
			return (System.Drawing.Color)optionsHeader;
        }
    }

    internal sealed class OptionsSerializer
    {
        internal static DevExpress.Data.Filtering.OperandProperty NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.Data.Filtering.OperandProperty;
        }
    }

    internal sealed class PageInvoker
    {
        internal static TeltaZo.IOnFieldChanged NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.IOnFieldChanged;
        }
    }

    internal sealed class PageSet
    {
        internal static void NavigateCondition(ref List<(string, object)>.Enumerator optionsHeader)
        {
            // Resets only the caller's enumerator variable; the list it was walking is not
            // changed.
            optionsHeader = default;
        }
    }

    internal sealed class PaneCollection
    {
        internal static TeltaZo.SpinEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.SpinEdit;
        }
    }

    internal sealed class PaneEventArgs
    {
        internal static byte[] NavigateCondition(int optionsHeader)
        {
            // The bytes start at zero, so new byte[4] gives four zero bytes; a negative size
            // throws OverflowException.
            return _ = new byte[optionsHeader];
        }
    }

    internal sealed class PaneLayout
    {
        internal static System.Enum NavigateCondition(object optionsHeader)
        {
			// A boxed enum value passes and is returned as the same box typed as Enum; a boxed int
			// is not an Enum and yields null.
			return optionsHeader as System.Enum;
        }
    }

    internal sealed class PaneList
    {
        internal static System.Windows.Forms.TextBox NavigateCondition(object optionsHeader)
        {
			return (System.Windows.Forms.TextBox)optionsHeader;
        }
    }

    internal sealed class PaneSerializer
    {
        internal static double NavigateCondition(object optionsHeader)
        {
			// Unboxing needs a boxed double exactly: a boxed int 5 throws InvalidCastException
			// even though 5 fits in a double, and null throws NullReferenceException.
			return (double)optionsHeader;
        }
    }

    internal sealed class Partition
    {
        internal static System.Reflection.MethodBase NavigateCondition(object optionsHeader)
        {
			// MethodInfo and ConstructorInfo both derive from MethodBase, so either passes; other
			// objects throw.
			return (System.Reflection.MethodBase)optionsHeader;
        }
    }

    internal sealed class PartitionEventArgs
    {
        internal static TeltaZo.TextEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.TextEdit;
        }
    }

    internal sealed class PartitionFactory
    {
        internal static TeltaZo.LinkLabelControlViewInfo NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.LinkLabelControlViewInfo;
        }
    }

    internal sealed class PcitureEventArgs
    {
        internal static string NavigateCondition(object optionsHeader)
        {
			// Returns null for a non-string instead of throwing, unlike GroupToken above.
			return optionsHeader as string;
        }
    }

    internal sealed class PluginCollection
    {
        internal static DevExpress.XtraTab.XtraTabPage NavigateCondition(object optionsHeader)
        {
			return (DevExpress.XtraTab.XtraTabPage)optionsHeader;
        }
    }

    internal sealed class PluginSet
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(DevExpress.XtraEditors.ViewInfo.BaseSpinEditViewInfo).TypeHandle;
        }
    }

    internal sealed class ProcessLoader
    {
        internal static System.ComponentModel.ListChangedEventHandler NavigateCondition(object optionsHeader)
        {
			// A delegate cast succeeds only for an actual ListChangedEventHandler instance. A
			// different delegate type with the same signature still throws InvalidCastException,
			// and null passes as null.
			return (System.ComponentModel.ListChangedEventHandler)optionsHeader;
        }
    }

    internal sealed class ProcessSettings
    {
        internal static System.Xml.XmlAttribute NavigateCondition(object optionsHeader)
        {
			return (System.Xml.XmlAttribute)optionsHeader;
        }
    }

    internal sealed class ProcessSite
    {
        internal static void NavigateCondition(ref DateTime? optionsHeader)
        {
            // Sets the nullable to null, so HasValue becomes false.
            optionsHeader = default;
        }
    }

    internal sealed class QueueSite
    {
        internal static float[] NavigateCondition(int optionsHeader)
        {
            // Elements start at 0.0f; new float[3] gives three zeros.
            return _ = new float[optionsHeader];
        }
    }

    internal sealed class ReferenceConverter
    {
        internal static DevExpress.Data.Filtering.UnaryOperator NavigateCondition(object optionsHeader)
        {
			// Throws for a wrong type, whereas WindowManager below returns null for the same
			// target type.
			return (DevExpress.Data.Filtering.UnaryOperator)optionsHeader;
        }
    }

    internal sealed class ReferenceEventArgs
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(bool).TypeHandle;
        }
    }

    internal sealed class ReferenceToken
    {
        internal static float NavigateCondition(object optionsHeader)
        {
			// Unboxing needs a boxed float exactly: a boxed double 1.5 throws
			// InvalidCastException.
			return (float)optionsHeader;
        }
    }

    internal sealed class ReferenceTree
    {
        internal static DevExpress.Data.Filtering.BinaryOperator NavigateCondition(object optionsHeader)
        {
			// Null-on-mismatch variant; RegistrySite below casts to the same type but throws
			// instead.
			return optionsHeader as DevExpress.Data.Filtering.BinaryOperator;
        }
    }

    internal sealed class RegistrySite
    {
        internal static DevExpress.Data.Filtering.BinaryOperator NavigateCondition(object optionsHeader)
        {
			return (DevExpress.Data.Filtering.BinaryOperator)optionsHeader;
        }
    }

    internal sealed class ResourceDesigner
    {
        internal static void NavigateCondition(ref int? optionsHeader)
        {
            // Sets the caller's int? to null, so HasValue becomes false.
            optionsHeader = default;
        }
    }

    internal sealed class ResourceSettings
    {
        internal static TeltaZo.IVisible NavigateCondition(object optionsHeader)
        {
			// Throwing counterpart of DeviceStream, which returns null for a mismatch.
			return (TeltaZo.IVisible)optionsHeader;
        }
    }

    internal sealed class ServerQueue
    {
        internal static DevExpress.Data.Filtering.OperandValue NavigateCondition(object optionsHeader)
        {
			return (DevExpress.Data.Filtering.OperandValue)optionsHeader;
        }
    }

    internal sealed class ServerTree
    {
        internal static System.Collections.Generic.List<System.Drawing.Rectangle> NavigateCondition(object optionsHeader)
        {
			// Only a List of Rectangle passes; a List of Point or a Rectangle array yields null,
			// because generic arguments must match exactly.
			return optionsHeader as System.Collections.Generic.List<System.Drawing.Rectangle>;
        }
    }

    internal sealed class SolutionHelper
    {
        internal static DevExpress.XtraEditors.SimpleButton NavigateCondition(object optionsHeader)
        {
			return (DevExpress.XtraEditors.SimpleButton)optionsHeader;
        }
    }

    internal sealed class SolutionInfo
    {
        internal static void NavigateCondition(ref List<string>.Enumerator optionsHeader)
        {
            // Resets the caller's string-list enumerator to default; the list is untouched.
            optionsHeader = default;
        }
    }

    internal sealed class StoreAttribute
    {
        internal static int NavigateCondition(object optionsHeader)
        {
			// Unboxes a boxed int only: a boxed long 7 or short 7 throws InvalidCastException. The
			// runtime does accept a boxed enum whose underlying type is int.
			return (int)optionsHeader;
        }
    }

    internal sealed class StoreResolver
    {
        internal static DevExpress.XtraTreeList.Nodes.TreeListNode NavigateCondition(object optionsHeader)
        {
            return (DevExpress.XtraTreeList.Nodes.TreeListNode)optionsHeader;
        }
    }

    internal sealed class StoreSet
    {
        internal static string NavigateCondition(object optionsHeader, object valuesEnabled)
        {
			// string.Concat(object, object) turns null into an empty string and calls ToString on
			// the other arguments: (5, null) gives "5", and ("id", 3) gives "id3".
			return string.Concat(optionsHeader, valuesEnabled);
        }
    }

    internal sealed class StoreStack
    {
        internal static void NavigateCondition(ref System.Drawing.Point? optionsHeader)
        {
            // Sets the caller's Point? to null, not to (0, 0) as DeviceConverter does for a plain
            // Point.
            optionsHeader = default;
        }
    }

    internal sealed class StreamHelper
    {
        internal static System.Reflection.PropertyInfo NavigateCondition(object optionsHeader)
        {
			return optionsHeader as System.Reflection.PropertyInfo;
        }
    }

    internal sealed class StreamSettings
    {
        internal static TeltaZo.Angle NavigateCondition(object optionsHeader)
        {
			return (TeltaZo.Angle)optionsHeader;
        }
    }

    internal sealed class StubDictionary
    {
        internal static System.Collections.IList NavigateCondition(object optionsHeader)
        {
			// Arrays and List of T both implement IList, so an int array passes, while a HashSet
			// does not and yields null.
			return optionsHeader as System.Collections.IList;
        }
    }

    internal sealed class StubHelper
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(Delegate).TypeHandle;
        }
    }

    internal sealed class StubInvoker
    {
        internal static TeltaZo.IRDataField NavigateCondition(object optionsHeader)
        {
			// Throwing counterpart of NodeStack, which returns null for the same target type.
			return (TeltaZo.IRDataField)optionsHeader;
        }
    }

    internal sealed class StubTable
    {
        internal static void NavigateCondition(ref System.Runtime.InteropServices.GCHandle optionsHeader)
        {
            // Resetting does not release the handle: if it was allocated, Free must be called
            // first or it stays allocated. Afterwards IsAllocated reports false.
            optionsHeader = default;
        }
    }

    internal sealed class StubTree
    {
        internal static System.Windows.Forms.Control NavigateCondition(object optionsHeader)
        {
			// Null-on-mismatch counterpart of XmlFileSettings, which casts to Control and throws.
			return optionsHeader as System.Windows.Forms.Control;
        }
    }

    internal sealed class SymbolConverter
    {
        internal static TeltaZo.IRWField NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.IRWField;
        }
    }

    internal sealed class SymbolType
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(System.Windows.Forms.FormWindowState).TypeHandle;
        }
    }

    internal sealed class TemplateEventArgs
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(System.Drawing.Color).TypeHandle;
        }
    }

    internal sealed class TemplateInvoker
    {
        internal static System.Reflection.Emit.OpCode[] NavigateCondition(int optionsHeader)
        {
            // OpCode is a struct, so the array holds default OpCode values rather than nulls.
            return new System.Reflection.Emit.OpCode[optionsHeader];
        }
    }

    internal sealed class TextFileProvider
    {
        internal static EventHandler NavigateCondition(object optionsHeader)
        {
            // Succeeds only for an EventHandler instance; a delegate of another type throws even
            // with a matching signature, and null returns null.
            return (EventHandler)optionsHeader;
        }
    }

    internal sealed class TextFileResolver
    {
        internal static TeltaZo.BarCaption NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.BarCaption;
        }
    }

    internal sealed class ToolbarHelper
    {
        internal static TeltaZo.IFieldChangeEvent NavigateCondition(object optionsHeader)
        {
            return (TeltaZo.IFieldChangeEvent)optionsHeader;
        }
    }

    internal sealed class ToolbarList
    {
        internal static IDisposable NavigateCondition(object optionsHeader)
        {
			// Lets a caller act only on objects that support disposal: a Stream passes, while a
			// plain string yields null.
			return optionsHeader as System.IDisposable;
        }
    }

    internal sealed class ToolboxInvoker
    {
        internal static DevExpress.XtraTreeList.Columns.TreeListColumn[] NavigateCondition(int optionsHeader)
        {
            // Elements start null; each column slot must be filled before use.
            return new DevExpress.XtraTreeList.Columns.TreeListColumn[optionsHeader];
        }
    }

    internal sealed class ToolboxService
    {
        internal static TeltaZo.EditDefault NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.EditDefault;
        }
    }

    internal sealed class TreeNodeDictionary
    {
        internal static System.Reflection.Emit.OpCode NavigateCondition(object optionsHeader)
        {
			// Unboxes an OpCode; null throws NullReferenceException, and any other boxed type
			// throws InvalidCastException.
			return (System.Reflection.Emit.OpCode)optionsHeader;
        }
    }

    internal sealed class TreeNodeEventArgs
    {
        internal static DevExpress.XtraGrid.Views.Grid.GridView NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraGrid.Views.Grid.GridView;
        }
    }

    internal sealed class VectorSite
    {
        internal static DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox;
        }
    }

    internal sealed class ViewManager
    {
        internal static System.Windows.Forms.FormWindowState NavigateCondition(object optionsHeader)
        {
			// The runtime allows unboxing a boxed int into an enum with int as its underlying
			// type, so a boxed 2 yields FormWindowState.Maximized, while a boxed long throws.
			return (System.Windows.Forms.FormWindowState)optionsHeader;
        }
    }

    internal sealed class ViewService
    {
        internal static decimal NavigateCondition(object optionsHeader)
        {
			// Needs a boxed decimal exactly: a boxed double 2.5 throws InvalidCastException.
			return (decimal)optionsHeader;
        }
    }

    internal sealed class WindowManager
    {
        internal static DevExpress.Data.Filtering.UnaryOperator NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.Data.Filtering.UnaryOperator;
        }
    }

    internal sealed class WindowStack
    {
        internal static bool NavigateCondition(object optionsHeader)
        {
			// Needs a boxed bool: a boxed int 1 throws InvalidCastException, and null throws
			// NullReferenceException.
			return (bool)optionsHeader;
        }
    }

    internal sealed class XmlFileSettings
    {
        internal static System.Windows.Forms.Control NavigateCondition(object optionsHeader)
        {
			// Throws InvalidCastException for a non-Control, unlike StubTree, which returns null.
			return (System.Windows.Forms.Control)optionsHeader;
        }
    }
}
