using System;
using System.Globalization;
using System.Resources;
using System.Reflection;
using System.Text;

namespace GalraNo.Controls.Combobox
{
  /// <summary>
  /// Static helpers only; the private constructor stops instances. Every call builds a new
  /// ResourceManager, so nothing is cached between lookups.
  /// </summary>
  internal sealed class CGResource
  {
    private CGResource()
    {
    }
    
    /// <summary>
    /// Loads a "boolean" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static bool GetBoolean(Type classType, string resourceName)
    {
      // A null culture makes ResourceManager use the current UI culture. The same applies to every
      // two-argument overload below.
      return GetBoolean(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "boolean" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static bool GetBoolean(Type classType, CultureInfo culture, string resourceName)
    {
      // The base name is the type's full name, looked up in the type's own assembly. For example,
      // CGResource would need "GalraNo.Controls.Combobox.CGResource.resources" embedded there. If
      // no such resource set exists, GetObject throws MissingManifestResourceException.
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object boolObj = resource.GetObject(resourceName, culture);
      // A missing name, or a value stored as another type, gives false rather than an exception.
      return (boolObj is bool && (bool)boolObj);
    }
    
    /// <summary>
    /// Loads a "byte" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static byte GetByte(Type classType, string resourceName)
    {
      return GetByte(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "byte" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static byte GetByte(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object byteObj = resource.GetObject(resourceName, culture);
      // Only an exact boxed byte matches. An int stored under the name still returns 0, because no
      // conversion is attempted.
      if (byteObj is byte) {
        return (byte)byteObj;
      }
      // The fallback cannot be told apart from a stored zero. The same holds for each typed getter
      // below.
      return 0;
    }
    
    /// <summary>
    /// Loads a "char" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static char GetChar(Type classType, string resourceName)
    {
      return GetChar(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "char" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static char GetChar(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object charObj = resource.GetObject(resourceName, culture);
      if (charObj is char) {
        return (char)charObj;
      }
      return (char)0;
    }
    
    /// <summary>
    /// Loads a "double" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static double GetDouble(Type classType, string resourceName)
    {
      return GetDouble(classType, null, resourceName);
    }

    /// <summary>
    /// Loads a "double" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static double GetDouble(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object dblObj = resource.GetObject(resourceName, culture);
      if (dblObj is double) {
        return (double)dblObj;
      }
      return 0;
    }

    /// <summary>
    /// Loads a "float" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static float GetFloat(Type classType, string resourceName)
    {
      return GetFloat(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "float" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static float GetFloat(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object floatObj = resource.GetObject(resourceName, culture);
      if (floatObj is float) {
        return (float)floatObj;
      }
      return 0;
    }

    /// <summary>
    /// Loads a "int" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static int GetInt(Type classType, string resourceName)
    {
      return GetInt(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "int" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static int GetInt(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object intObj = resource.GetObject(resourceName, culture);
      if (intObj is int) {
        return (int)intObj;
      }
      return 0;
    }
    
    /// <summary>
    /// Loads a "long" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static long GetLong(Type classType, string resourceName)
    {
      return GetLong(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "long" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static long GetLong(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object longObj = resource.GetObject(resourceName, culture);
      if (longObj is long) {
        return (long)longObj;
      }
      return 0;
    }
    
    /// <summary>
    /// Loads a "object" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static object GetObject(Type classType, string resourceName)
    {
      return GetObject(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "object" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static object GetObject(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      // Returns null when the name is not present.
      return resource.GetObject(resourceName, culture);
    }

    /// <summary>
    /// Loads a "short" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static short GetShort(Type classType, string resourceName)
    {
        return GetShort(classType, null, resourceName);
    }
    
    /// <summary>
    /// Loads a "short" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static short GetShort(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      object shortObj = resource.GetObject(resourceName, culture);
      if (shortObj is short) {
        return (short)shortObj;
      }
      return 0;
    }

    /// <summary>
    /// Loads a "string" type resource with the specified name from
    /// the assembly-manifest resources.
    /// </summary>
    public static string GetString(Type classType, string resourceName)
    {
      return GetString(classType, null, resourceName);
    }

    /// <summary>
    /// Loads a "string" type resource with the specified name and
    /// culture from the assembly-manifest resources.
    /// </summary>
    public static string GetString(Type classType, CultureInfo culture, string resourceName)
    {
      ResourceManager resource = new ResourceManager(classType.FullName, classType.Module.Assembly);
      // Returns null when the name is not present or the value is not a string.
      return resource.GetString(resourceName, culture);
    }
    
    /// <summary>
    /// Loads a "string" type resource with the specified name from
    /// the assembly-manifest resources and populates it with arguments
    /// as specified by the caller.
    /// </summary>
    public static string GetString(Type classType, string resourceName, params object[] args)
    {
      // Any extra argument after the name is taken as a format argument, never as a culture.
      return GetString(classType, null, resourceName, args);
    }

    /// <summary>
    /// Loads a "string" type resource with the specified name from
    /// the assembly-manifest resources according to the specified
    /// language and populates it with arguments
    /// as specified by the caller.
    /// </summary>
    public static string GetString(Type classType, CultureInfo culture, string resourceName, params object[] args)
    {
      string format = CGResource.GetString(classType, culture, resourceName);
      // Formatting happens only when arguments are given. Without them, braces in the resource
      // text are returned unchanged.
      if (args != null && args.Length > 0)
        return String.Format(culture, format, args);
      else
        return format;
    }
      
  }
}
