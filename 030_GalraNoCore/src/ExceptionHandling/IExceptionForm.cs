using System.Windows.Forms;

namespace GalraNo.Core.ExceptionHandling
{
    /// <summary>A dialog the ExceptionHandler fills and shows in place of its own message box.</summary>
    public interface IExceptionForm
    {
        string TitleCaption { get; set; }
        string CustomMessage { get; set; }
        string ErrorMessage { get; set; }
        string ErrorDetails { get; set; }
        DialogResult ShowDialog();
    }
}
