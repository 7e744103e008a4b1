/*
 * Two-member enumeration choosing which element is drawn as the gradient.
 */
namespace GalraNo.Controls
{
    public enum BarOrBackGradient
    {
        BarAsGradient,
        BackAsGradient
    }
}
