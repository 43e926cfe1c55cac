using System;

namespace BaseLibNet2020
{
    internal class DatabaseAttribute
    {
        #region フィールド

        private static readonly ModuleHandle moduleHandle;

        #endregion

        static DatabaseAttribute()
        {
            if (Type.GetTypeFromHandle(StubHelper.NavigateCondition()) != null)
            {
                moduleHandle = System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0].ModuleHandle;
            }
        }

        public static void NavigateCondition(int typeToken, int methodToken, int declaringTypeToken)
        {
            Type delegateType;
            System.Reflection.ConstructorInfo constructor;
            object method;
            try
            {
                delegateType = Type.GetTypeFromHandle(moduleHandle.ResolveTypeHandle(typeToken));
                if (declaringTypeToken == 16777215)
                {
                    method = System.Reflection.MethodBase.GetMethodFromHandle(moduleHandle.ResolveMethodHandle(methodToken));
                }
                else
                {
                    RuntimeMethodHandle methodHandle = moduleHandle.ResolveMethodHandle(methodToken);
                    method = System.Reflection.MethodBase.GetMethodFromHandle(methodHandle, moduleHandle.ResolveTypeHandle(declaringTypeToken));
                }
                constructor = BitmapLayout.NavigateCondition(method);
            }
            catch (Exception)
            {
                throw;
            }

            System.Reflection.FieldInfo[] fields = delegateType.GetFields(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.GetField);
            for (int fieldIndex = 0; fieldIndex < fields.Length; fieldIndex++)
            {
                System.Reflection.FieldInfo field = fields[fieldIndex];
                try
                {
                    System.Reflection.ParameterInfo[] parameters = constructor.GetParameters();
                    int parameterCount = parameters.Length;
                    Type[] parameterTypes = new Type[parameterCount];
                    for (int index = 0; index < parameterCount; index++)
                    {
                        parameterTypes[index] = parameters[index].ParameterType;
                    }

                    System.Reflection.Emit.DynamicMethod dynamicMethod = new System.Reflection.Emit.DynamicMethod(string.Empty, constructor.DeclaringType, parameterTypes, delegateType, true);
                    System.Reflection.Emit.ILGenerator il = dynamicMethod.GetILGenerator();
                    if (parameterCount > 0)
                    {
                        il.Emit(System.Reflection.Emit.OpCodes.Ldarg_0);
                    }

                    if (parameterCount > 1)
                    {
                        il.Emit(System.Reflection.Emit.OpCodes.Ldarg_1);
                    }

                    if (parameterCount > 2)
                    {
                        il.Emit(System.Reflection.Emit.OpCodes.Ldarg_2);
                    }

                    if (parameterCount > 3)
                    {
                        il.Emit(System.Reflection.Emit.OpCodes.Ldarg_3);
                    }

                    if (parameterCount > 4)
                    {
                        for (int argIndex = 4; argIndex < parameterCount; argIndex++)
                        {
                            il.Emit(System.Reflection.Emit.OpCodes.Ldarg_S, argIndex);
                        }
                    }

                    il.Emit(System.Reflection.Emit.OpCodes.Newobj, constructor);
                    il.Emit(System.Reflection.Emit.OpCodes.Ret);
                    Delegate proxy = dynamicMethod.CreateDelegate(delegateType);
                    field.SetValue(null, proxy);
                }
                catch (Exception)
                {
                }
            }
        }
    }
}
