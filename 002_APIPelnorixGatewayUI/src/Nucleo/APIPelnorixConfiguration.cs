/*
 * Reads the APIPelnorixConfiguration section through ConfigurationManager and exposes its
 * attributes as typed read-only properties, plus one child element per card module. Other code
 * reaches it through the static Instancia property. Instancia loads the section on first use, and
 * later reads reuse that first object.
 */
using System.Configuration;

namespace APIPelnorixGatewayUI.Nucleo
{
    /// <summary>
    /// Seção APIPelnorixConfiguration do web.config, lida uma vez:
    /// &lt;APIPelnorixConfiguration identificacao="..." url="..." debug="false"&gt;
    ///   &lt;amex ambiente="teste" /&gt; &lt;visa ambiente="teste" filiacao="..." /&gt; &lt;redecard ambiente="teste" filiacao="..." /&gt;
    /// &lt;/APIPelnorixConfiguration&gt;
    /// </summary>
    public sealed class APIPelnorixConfiguration : ConfigurationSection
    {
        /// <summary>
        /// Cache for the loaded section; it holds whatever GetSection returned.
        /// </summary>
        private static APIPelnorixConfiguration instancia;

        public static APIPelnorixConfiguration Instancia
        {
            get
            {
                // If the section is absent, GetSection returns null and the field stays null, so
                // every later access calls GetSection again and callers receive null.
                if (instancia == null)
                    instancia = (APIPelnorixConfiguration)ConfigurationManager.GetSection("APIPelnorixConfiguration");
                return instancia;
            }
        }

        [ConfigurationProperty("identificacao")]
        public string Identificacao
        {
            get { return (string)this["identificacao"]; }
        }

        /// <summary>
        /// When the attribute is absent, Url falls back to this default; Cartao uses it as the form
        /// action.
        /// </summary>
        [ConfigurationProperty("url", DefaultValue = "https://comercio.pelnorix.com.br/comercio.comp")]
        public string Url
        {
            get { return (string)this["url"]; }
        }

        [ConfigurationProperty("email")]
        public string Email
        {
            get { return (string)this["email"]; }
        }

        [ConfigurationProperty("senha")]
        public string Senha
        {
            get { return (string)this["senha"]; }
        }

        [ConfigurationProperty("smtp")]
        public string Smtp
        {
            get { return (string)this["smtp"]; }
        }

        [ConfigurationProperty("debug", DefaultValue = false)]
        public bool Debug
        {
            get { return (bool)this["debug"]; }
        }

        /// <summary>
        /// Each card module reads its own child element; Visa takes Ambiente and Filiacao from its
        /// element here, and GerenciadorAmex takes Ambiente from the amex one.
        /// </summary>
        [ConfigurationProperty("amex")]
        public ConfiguracaoModulo Amex
        {
            get { return (ConfiguracaoModulo)this["amex"]; }
        }

        [ConfigurationProperty("visa")]
        public ConfiguracaoModulo Visa
        {
            get { return (ConfiguracaoModulo)this["visa"]; }
        }

        [ConfigurationProperty("redecard")]
        public ConfiguracaoModulo Redecard
        {
            get { return (ConfiguracaoModulo)this["redecard"]; }
        }
    }

    /// <summary>
    /// Ambiente (teste ou producao) e filiação de um módulo.
    /// </summary>
    public sealed class ConfiguracaoModulo : ConfigurationElement
    {
        /// <summary>
        /// A module element without ambiente yields "teste", so modules default to the test
        /// environment.
        /// </summary>
        [ConfigurationProperty("ambiente", DefaultValue = "teste")]
        public string Ambiente
        {
            get { return (string)this["ambiente"]; }
        }

        [ConfigurationProperty("filiacao")]
        public string Filiacao
        {
            get { return (string)this["filiacao"]; }
        }
    }
}
