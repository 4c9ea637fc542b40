/*
 * Collects hidden inputs in the order added and concatenates their markup; a card writes Campos()
 * right after its opening form tag. Each input is written with double quotes, with nome as given
 * and valor passed through HtmlAttributeEncode. An empty list yields an empty string.
 */
using System.Collections.Generic;
using System.Text;
using System.Web;

namespace APIPelnorixGatewayUI.Nucleo
{
    /// <summary>
    /// Campos invisíveis que um cartão escreve dentro do seu form.
    /// </summary>
    internal class Formulario
    {
        private readonly List<InputInvisivel> campos = new List<InputInvisivel>();

        public void AddControl(InputInvisivel campo)
        {
            campos.Add(campo);
        }

        public string Campos()
        {
            StringBuilder html = new StringBuilder();
            foreach (InputInvisivel campo in campos)
                html.Append(campo.Render());
            return html.ToString();
        }
    }

    internal class InputInvisivel
    {
        private readonly string nome;
        private readonly string valor;

        public InputInvisivel(string nome, string valor)
        {
            this.nome = nome;
            this.valor = valor;
        }

        public string Render()
        {
            return "<input type=\"hidden\" name=\"" + nome + "\" value=\"" + HttpUtility.HtmlAttributeEncode(valor) + "\" />";
        }
    }
}
