using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Util.Troubleshoot
{
    /// <summary>
    /// Tool tip registered in the owner's components container, so it is disposed with it.
    /// </summary>
    public class ValidatedToolTip : ToolTip
    {
        public ValidatedToolTip(IContainer container) : base(container) { }
    }

    /// <summary>
    /// Windows Forms timer registered in the owner's components container.
    /// </summary>
    public class ValidatedTimer : Timer
    {
        public ValidatedTimer(IContainer container) : base(container) { }
    }

    /// <summary>
    /// Binding source registered in the owner's components container.
    /// </summary>
    public class ValidatedBindingSource : BindingSource
    {
        public ValidatedBindingSource(IContainer container) : base(container) { }
    }
}
