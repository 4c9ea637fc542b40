/*
 * Form control rendering an image input that submits its form when clicked, with Value holding the
 * image source.
 */
namespace APIPelnorixGateway.HTMLHelper
{
    class PaymentMethodImage : IFormControl
    {
        private int? width;
        private int? height;

        public PaymentMethodImage(string name, string src, int? width, int? height) 
            : base(name, src) 
        {
            this.width = width;
            this.height = height;
        }

        public PaymentMethodImage()
        { 
        }

        public override string Render()
        {
            string htmlContent = string.Empty;

            // Inline size is added only when both width and height are given; a null in either, as
            // the AMEX form passes, renders the image at its natural size.
            if (width.HasValue && height.HasValue)
            {
                htmlContent = "<input type='image' src='" + this.Value + "' style='width:" + width + "px;height:" + height + "px;' value='Submit' alt='Submit' />";
            }
            else
            {
                htmlContent = "<input type='image' src='" + this.Value + "' value='Submit' alt='Submit' />";
            }

            return htmlContent;
        }
    }
}
