using System;
using System.ComponentModel;

namespace GalraNo.Controls.Combobox
{
  /// <summary>
  /// Category attribute whose text is looked up in the resources
  /// of the given type.
  /// </summary>
  [AttributeUsage(AttributeTargets.All)]
  internal sealed class CGCategoryAttribute : CategoryAttribute
  {
    private Type resourceType;

    /// <summary>
    /// The category passed in is the resource key, not the displayed text. CategoryAttribute asks
    /// GetLocalizedString for the text the first time Category is read.
    /// </summary>
    public CGCategoryAttribute(Type classType, string category) : base(category)
    {
      resourceType = classType;
    }

    protected override string GetLocalizedString(string value)
    {
      return CGResource.GetString(resourceType, value);
    }
  }

  /// <summary>
  /// Description attribute whose text is looked up in the resources
  /// of the given type the first time it is requested.
  /// </summary>
  [AttributeUsage(AttributeTargets.All)]
  internal sealed class CGDescriptionAttribute : DescriptionAttribute
  {
    private bool replaced;
    private Type resourceType;

    public CGDescriptionAttribute(Type classType, string description) : base(description)
    {
      resourceType = classType;
    }

    public override string Description
    {
      get
      {
        // The key is swapped for the looked-up text on the first read only. Later reads return
        // whatever that lookup stored.
        if (!replaced) {
          replaced = true;
          DescriptionValue = CGResource.GetString(resourceType, base.Description);
        }
        return base.Description;
      }
    }
  }
}
