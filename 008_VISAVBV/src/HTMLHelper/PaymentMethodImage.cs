/*
 * Form control that renders an image submit button whose source is the src argument, held as
 * Value, sized in pixels by width and height.
 */
namespace VISAVBV.HTMLHelper
{
    public class PaymentMethodImage : IFormControl
    {
        private int width;
        private int height;

        public PaymentMethodImage(string name, string src, int width, int height)
            : base(name, src)
        {
            this.width = width;
            this.height = height;
        }

        /// <summary>
        /// Leaves width and height at 0, so Render produces a "width:0px;height:0px" style.
        /// </summary>
        public PaymentMethodImage()
            : base()
        {
        }

        public override string Render()
        {
            return "<input type='image' src='" + Value + "' style='width:" + width + "px;height:" + height + "px;' value='Submit' alt='Submit' />";
        }
    }
}
