/*
 * Binds the private static delegate fields of a type to a target method, where the type and method
 * are both named by metadata tokens. The static constructor caches the handle of the executing
 * assembly's first module, and NavigateTemplate uses it to turn tokens into runtime types and
 * methods. Static targets are bound directly, while instance targets get a generated forwarding
 * method first.
 */
using System;
using System.Reflection;
using System.Reflection.Emit;



using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraNavBar;
using DevExpress.XtraLayout;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Drawing;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Layout;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.Utils;

using DevExpress.Utils.Menu;

namespace BaseLibNet2020
{
  internal class ComponentInfo
  {
    private static readonly int optionsHeader;
    private static readonly int valuesEnabled;
    private static readonly int nodeInitialized;
    private static readonly int namesInitialized;
    private static readonly int captionToken;
    private static readonly int logPosition;
    private static readonly int dataSet;
    private static readonly int previousUrl;
    private static readonly int filterPosition;
    private static readonly int lastColor;
    private static readonly int parentGenerator;
    private static readonly int nextVersion;
    private static readonly int categoryLength;
    private static readonly int containerDisposed;
    private static readonly int currentFilter;
    private static readonly int nextCancel;
    private static readonly int childLog;
    private static readonly int childValues;
    private static readonly int previousGenerator;
    private static readonly int childVersion;
    private static readonly System.ModuleHandle en;

    /// <summary>
    /// The module handle is set only when the type from StubHelper.NavigateCondition resolves, so
    /// otherwise en keeps its default value when NavigateTemplate reads it.
    /// </summary>
    static ComponentInfo()
    {
      if (Type.GetTypeFromHandle(StubHelper.NavigateCondition()) != null)
        en = Assembly.GetExecutingAssembly().GetModules()[0].ModuleHandle;
    }

    private int NavigateCondition
    {
      get
      {
        return 1;
      }
    }

    /// <summary>
    /// optionsHeader is the token of the type whose fields are filled, valuesEnabled is the method
    /// token, and nodeInitialized is the token of the type used as resolution context.
    /// </summary>
    public static void NavigateTemplate(int optionsHeader, int valuesEnabled, int nodeInitialized)
    {
      Type ownerType = Type.GetTypeFromHandle(en.ResolveTypeHandle(optionsHeader));
      MethodBase methodBase;
      // When nodeInitialized equals 16777215, the method is resolved without a declaring-type
      // handle.
      if (nodeInitialized != 16777215)
        methodBase = MethodBase.GetMethodFromHandle(en.ResolveMethodHandle(valuesEnabled), en.ResolveTypeHandle(nodeInitialized));
      else
        methodBase = MethodBase.GetMethodFromHandle(en.ResolveMethodHandle(valuesEnabled));
      MethodInfo method = BuilderList.NavigateCondition(methodBase);
      // Every matching field is bound to the same resolved method, and each one gets its own
      // delegate of that field's type.
      FieldInfo[] fields = ownerType.GetFields(BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.GetField);
      for (int fieldIndex = 0; fieldIndex < DeviceStack.NavigateCondition(fields); fieldIndex++)
      {
        FieldInfo field = fields[fieldIndex];
        try
        {
          Delegate handler;
          // A static method can be wrapped as-is, but an instance method needs its target passed
          // as an explicit first argument.
          if (method.IsStatic)
            handler = Delegate.CreateDelegate(field.FieldType, method);
          else
          {
            ParameterInfo[] parameters = method.GetParameters();
            int argCount = MenuTable.NavigateCondition(parameters) + 1;
            Type[] argTypes = MethodTree.NavigateCondition(argCount);
            // Value-type receivers are passed by reference, so the call acts on the caller's
            // instance and not on a copy.
            if (method.DeclaringType.IsValueType)
              argTypes[0] = method.DeclaringType.MakeByRefType();
            else
              argTypes[0] = Type.GetTypeFromHandle(ActionLayout.NavigateCondition());
            for (int argIndex = 1; argIndex < argCount; argIndex++)
              argTypes[argIndex] = parameters[argIndex - 1].ParameterType;
            // The forwarder is owned by ownerType and skips visibility checks, which lets it call
            // members the field type could not reach directly.
            DynamicMethod dynamicMethod = new DynamicMethod(string.Empty, method.ReturnType, argTypes, ownerType, true);
            ILGenerator il = dynamicMethod.GetILGenerator();
            // All arguments are pushed in order; for example, argCount 3 emits Ldarg_0, Ldarg_1
            // and Ldarg_2.
            il.Emit(OpCodes.Ldarg_0);
            if (argCount > 1)
              il.Emit(OpCodes.Ldarg_1);
            if (argCount > 2)
              il.Emit(OpCodes.Ldarg_2);
            if (argCount > 3)
              il.Emit(OpCodes.Ldarg_3);
            if (argCount > 4)
              for (int extraIndex = 4; extraIndex < argCount; extraIndex++)
                il.Emit(OpCodes.Ldarg_S, (byte)extraIndex);
            // The opcode comes from the field's accessibility flag and not from the method itself.
            il.Emit((!field.IsFamilyOrAssembly) ? OpCodes.Call : OpCodes.Callvirt, method);
            il.Emit(OpCodes.Ret);
            handler = dynamicMethod.CreateDelegate(field.FieldType);
          }
          // A failure on one field is swallowed, so that field keeps its prior value and the loop
          // goes on to the next field.
          field.SetValue(null, handler);
        }
        catch (Exception)
        {
        }
      }
    }
  }
}
