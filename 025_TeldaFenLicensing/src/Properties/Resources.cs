namespace TeldaFen.Licensing.Properties {using System;  using System.Collections.Generic;  using System.ComponentModel; 
using System.Diagnostics; using System.Globalization; using System.Resources;using System.CodeDom.Compiler; using System.Runtime.CompilerServices; using System.Reflection;

/// <summary>
/// Resources.Designer
/// </summary>
[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
[DebuggerNonUserCode()]
internal class Resources{
    
    private static object resourceManager=null;
    
    private static object culture=null;
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Resources(){
    }
    
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal static System.Resources.ResourceManager ResourceManager{
        [MethodImpl(MethodImplOptions.NoInlining)]
        get{
            if(Resources.resourceManager==null){
                Resources.resourceManager = new System.Resources.ResourceManager("TeldaFen.Licensing.Properties.Resources",
typeof(Resources).Assembly);
            }
            return ((System.Resources.ResourceManager)(Resources.resourceManager));
        }
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static System.Globalization.CultureInfo GetResourceCulture() {
        return ((System.Globalization.CultureInfo)(Resources.culture));
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static void SetResourceCulture(object value) {
        Resources.culture = value;
    }
    internal static byte[] TeldaFen {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get{
            return ((byte[])(Resources.ResourceManager.GetObject(GetString(52), (System.Globalization.CultureInfo)culture)));
        }
    }
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static string GetString(int id){
        return global::c.j.fe(id);
    }}}
