/*
 * Builds a form's HTML by hand. The constructor fixes action, method and name, and AddControl
 * queues controls. Render writes the opening tag, then each control's own Render output in the
 * order added, then the closing tag.
 */
using System.Collections.Generic;
using System.Text;

namespace APIPelnorixGateway.HTMLHelper
{
    class Form
    {
        private string action;
        private string method;
        private string name;
        private List<IFormControl> controls = new List<IFormControl>();

        public Form(string action, string method, string name)
        {
            this.action = action;
            this.method = method;
            this.name = name;
        }

        public void AddControl(IFormControl control)
        {
            controls.Add(control);
        }

        public string Render()
        {
            StringBuilder builder = new StringBuilder();
            // name fills both name and id, so two forms on one page need different names.
            builder.Append("<form action='" + action + "' method='" + method + "' name='" + name + "' id='" + name + "'>");
            foreach (IFormControl control in controls)
                builder.Append(control.Render());
            builder.Append("</form>");
            return builder.ToString();
        }
    }
}
