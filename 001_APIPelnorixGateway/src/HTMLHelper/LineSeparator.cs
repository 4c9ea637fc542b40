/*
 * Form control that renders a line break and ignores its inherited name and value.
 */
namespace APIPelnorixGateway.HTMLHelper
{
    class LineSeparator : IFormControl
    {
        public LineSeparator() 
        { 
        }

        public override string Render()
        {
            return "<br>";
        }
    }
}
