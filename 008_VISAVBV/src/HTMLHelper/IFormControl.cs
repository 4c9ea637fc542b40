/*
 * Base for form controls: holds a name and a value and leaves the markup to each subclass's
 * Render.
 */
namespace VISAVBV.HTMLHelper
{
    public abstract class IFormControl
    {
        public string Name;
        public string Value;

        public IFormControl()
        {
        }

        public IFormControl(string name, string value)
        {
            Name = name;
            Value = value;
        }

        public abstract string Render();
    }
}
