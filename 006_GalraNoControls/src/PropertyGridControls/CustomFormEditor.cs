using System;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

namespace GalraNo.Controls.PropertyGridControls
{
    /// <summary>
    /// Implement a UI Type Editor that display a designated windows form as the type editor.
    /// </summary>    
    public class CustomFormEditor : UITypeEditor
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public CustomFormEditor()
        {
        }

        /// <summary>
        /// Gets a value indicating whether drop-down editors should be resizable by the user.
        /// </summary>    
        public override bool IsDropDownResizable
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Gets the editor style used by the System.Drawing.Design.UITypeEditor.EditValue(System.ComponentModel.ITypeDescriptorContext,System.IServiceProvider,System.Object) method.
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        /// <summary>
        ///  Edits the specified object's value using the editor style indicated by the System.Drawing.Design.UITypeEditor.GetEditStyle method.
        /// </summary>
        /// <param name="context">A System.ComponentModel.ITypeDescriptorContext that can be used to gain additional context information.</param>
        /// <param name="provider">A System.IServiceProvider that this editor can use to obtain services.</param>
        /// <param name="value">The object to edit.</param>
        /// <returns></returns>
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // Without a context, a provider or the editor service, the value is returned unchanged
            // and no error is raised.
            if (context != null && context.Instance != null && provider != null)
            {
                IWindowsFormsEditorService edSvc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
                
                if (edSvc != null)
                {
                    bool bFormFound = false;

                    if (context.PropertyDescriptor != null)
                    {
                        foreach (Attribute att in context.PropertyDescriptor.Attributes)
                        {
                            // Only an exact CustomFormAttribute counts; a subclass is not matched.
                            // The first one found wins.
                            if (att.GetType() == typeof(CustomFormAttribute))
                            {
                                bFormFound = true;
                                CustomFormAttribute customFormAttribute = att as CustomFormAttribute;

                                if (customFormAttribute == null) break;

                                Form form = customFormAttribute.CustomForm;
                                // The designated form must implement ICustomForm, or this cast
                                // throws.
                                ICustomForm customForm = (ICustomForm)form;
                                
                                customForm.Values = value;
                                // The form instance is reused across edits, so the display name is
                                // appended only once.
                                if (form.Text.IndexOf(context.PropertyDescriptor.DisplayName) == -1)
                                {
                                    form.Text = string.Format("{0} - {1}", form.Text, context.PropertyDescriptor.DisplayName);
                                }
                                // Cancel or any other result keeps the original value.
                                if (form.ShowDialog() != DialogResult.OK) break;                                

                                value = customForm.Values;
                                
                                break;
                            }
                        }
                    }
                    if (bFormFound == false)
                    {
                        // Reached only when the property has no CustomFormAttribute. A dialog that
                        // was cancelled does not reach here.
                        throw new InvalidOperationException("This operation is invalid because no windows form is assigned to editor.");
                    }
                }
            }
            return value;
        }
    }
}
