// Part of the stand-in for the vendor's Modbus master and slave ActiveX controls: what the two
// AxHost wrappers (AxMbMasterV7, AxMbSlaveV7) need to take the stand-in in the control's place.
using System;
using System.Reflection;
using System.Reflection.Emit;
using System.Windows.Forms;

namespace ModbusControls
{
    public static class Hosting
    {
        /// <summary>
        /// The stand-in named typeName (loaded by name), or null where the vendor's control with
        /// this class id is registered (never so under Mono).
        /// </summary>
        public static object CreateUnlessRegistered(string clsid, string typeName)
        {
            try
            {
                using (var key = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(@"CLSID\" + clsid))
                    if (key != null) return null;
            }
            catch (Exception)
            {
            }
            return Activator.CreateInstance(Type.GetType(typeName, true));
        }

        /// <summary>
        /// Hides a wrapper through Control's own SetVisibleCore (AxHost's is missing under Mono), so
        /// no window handle is ever made for it.
        /// </summary>
        public static void Hide(Control control)
        {
            var method = new DynamicMethod("SetVisibleCore", null, new[] { typeof(Control) }, typeof(Control), true);
            ILGenerator il = method.GetILGenerator();
            il.Emit(OpCodes.Ldarg_0);
            il.Emit(OpCodes.Ldc_I4_0);
            il.Emit(OpCodes.Call, typeof(Control).GetMethod("SetVisibleCore", BindingFlags.Instance | BindingFlags.NonPublic));
            il.Emit(OpCodes.Ret);
            method.Invoke(null, new object[] { control });
        }
    }
}
