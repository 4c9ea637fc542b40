/*
 * Form control rendering an anchor to url that opens in a new window, preceded by four
 * non-breaking spaces, with Name as name and ID and Value as text.
 */
namespace VISAVBV.HTMLHelper
{
    public class LinkLabel : IFormControl
    {
        private string url;


        public LinkLabel(string name, string text, string url)
            : base(name, text)
        {
            this.url = url;
        }


        public override string Render()
        {

            return "&nbsp;&nbsp;&nbsp;&nbsp;" + "<a Href='" + url + "' name='" + Name + "' ID='" + Name + "' target='_blank'>" + Value + "</a>";
        }
    }
}
