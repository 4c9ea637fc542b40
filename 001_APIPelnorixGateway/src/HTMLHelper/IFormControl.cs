/*
 * Base for HTML form controls: a name and value that each subclass renders as markup.
 */
namespace APIPelnorixGateway.HTMLHelper
{
	abstract class IFormControl
	{
		public string Name;
		public string Value;
		
		public IFormControl()
		{
		}

		public IFormControl(string name, string value)
		{
			this.Name = name;
			this.Value = value;
		}
		public abstract string Render();
	}
}
