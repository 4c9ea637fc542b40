/*
 * Form control that renders as a single HTML line break.
 */
namespace VISAVBV.HTMLHelper
{
    public class LineSeparator : IFormControl
    {
        public LineSeparator() : base() { }
        public override string Render()
        {
            return "<br>";
        }
    }
}
