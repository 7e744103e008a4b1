using System;
using System.Windows.Forms;
using System.Reflection;

namespace GalraNo.Controls.PropertyGridControls
{
    /// <summary>
    /// Enables an attribute that designates a custom windows form.
    /// </summary>
    public class CustomFormAttribute : Attribute
    {
        /// <summary>
        /// One form instance, created when the attribute is constructed, is shared by every edit
        /// through this attribute.
        /// </summary>
        Form m_form;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="frm">The form instance.</param>
        public CustomFormAttribute(Form frm)
        {
            m_form = frm;
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="frmType">Type from which form instance is created.</param>
        /// <param name="constructorParams">Constructor parameter types.</param>
        public CustomFormAttribute(Type frmType, Type[] constructorParams)
        {
            // Only the base Form type itself is rejected. A type that is not a Form at all passes
            // here and fails in the cast below.
            if (frmType == typeof(Form))
            {
                throw new ArgumentException("First parameter of the constructor must of type Form.");
            }
            ConstructorInfo cf = frmType.GetConstructor(constructorParams);
            if (cf == null)
            {
                throw new NotImplementedException(string.Format("Class {0} does not have a constructor with matching parameters.", frmType));
            }
            // The constructor is invoked with the Type array itself as its arguments, so this only
            // fits when no parameter types are given or when the constructor takes Type values.
            m_form = (Form)cf.Invoke(constructorParams);
            if (m_form == null)
            {
                throw new NotSupportedException(string.Format("Failed to create instance of type {0}", frmType));
            }
        }
        /// <summary>
        /// Gets the custom form of the type identified by the constructor of the attribute.
        /// </summary>
        public Form CustomForm
        {
            get
            {
                return m_form;
            }
        }
    }
}
