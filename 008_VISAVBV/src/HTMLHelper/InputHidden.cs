/*
 * Renders a hidden input whose id repeats the name; only the value is HTML-attribute-encoded, and
 * the name goes in as given.
 */
using System.Web;

namespace VISAVBV.HTMLHelper
{
    public class InputHidden : IFormControl
    {
        public InputHidden(string name, string value)
            : base(name, value)
        {
        }

        public override string Render()
        {
            return "<input type='hidden' name='" + Name + "' id='" + Name + "' value='" + HttpUtility.HtmlAttributeEncode(Value) + "' />";
        }
    }
}
