using System.Text;

namespace APIPelnorixGateway.REDECARD.Respostas
{
    public sealed class RespostaREDECARD
    {
        string codigoAutorizacao;
        string comprovanteVenda;
        string numeroSequencialUnico;
        string dataTransacao;

        string codigoRetorno;
        string mensagemRetorno;
        string numeroPedido;
        string statusTransacao;
        string numeroAutenticacao;

        string quantidadeParcelas;
        string campoLivre;

        public string CodigoAutorizacao
        {
            get
            {
                return codigoAutorizacao;
            }
            set
            {
                codigoAutorizacao = value;
            }
        }

        public string ComprovanteVenda
        {
            get
            {
                return comprovanteVenda;
            }
            set
            {
                comprovanteVenda = value;
            }
        }

        public string NumeroSequencialUnico
        {
            get
            {
                return numeroSequencialUnico;
            }
            set
            {
                numeroSequencialUnico = value;
            }
        }

        public string DataTransacao
        {
            get
            {
                return dataTransacao;
            }
            set
            {
                dataTransacao = value;
            }
        }

        public string CodigoRetorno
        {
            get
            {
                return codigoRetorno;
            }
            set
            {
                codigoRetorno = value;
            }
        }

        public string MensagemRetorno
        {
            get
            {
                return mensagemRetorno;
            }
            set
            {
                mensagemRetorno = value;
            }
        }

        public string NumeroPedido
        {
            get
            {
                return numeroPedido;
            }
            set
            {
                numeroPedido = value;
            }
        }

        public string StatusTransacao
        {
            get
            {
                return statusTransacao;
            }
            set
            {
                statusTransacao = value;
            }
        }

        public string NumeroAutenticacao
        {
            get
            {
                return numeroAutenticacao;
            }
            set
            {
                numeroAutenticacao = value;
            }
        }

        public string QuantidadeParcelas
        {
            get
            {
                return quantidadeParcelas;
            }
            set
            {
                quantidadeParcelas = value;
            }
        }

        public string CampoLivre
        {
            get
            {
                return campoLivre;
            }
            set
            {
                campoLivre = value;
            }
        }

        /// <summary>
        /// Cria uma nova instancia de RespostaREDECARD a partir dos parâmetros 
        /// passados
        /// </summary>
        /// <param name="codigoAutorizacao">Código de autorização REDECARD que identifica a autorização da transacao, fornecida pela Autorizadora REDECARD em formato ASCII no ato da autorização da transação</param>
        /// <param name="comprovanteVenda">Número do comprovante de Venda REDECARD,  atribuído pela REDECARD para identificar cada transação REDECARD</param>
        /// <param name="numeroSequencialUnico">Número sequencial único atribuído pelo Internet Lojista</param>
        /// <param name="dataTransacao">Data em que foi efetuada a transação no Formato YYYYMMDD</param>
        /// <param name="numeroAutenticacao">Retornado das operações de autenticação ou tentativa de autenticação, contém o número de autenticação devolvida na transação.</param>
        /// <param name="codigoRetorno">Código do retorno da transação</param>
        /// <param name="mensagemRetorno">Mensagem de retorno da transação</param>
        /// <param name="numeroPedido">Número do Pedido gerado para a Loja</param>
        /// <param name="statusTransacao">Status da Transação</param>
        /// <param name="campoLivre">Campo livre passado no momento da transcao inicial separados por um '-' caso existam mais do que 1</param>
        public RespostaREDECARD(string codigoAutorizacao, string comprovanteVenda, string numeroSequencialUnico, string dataTransacao, string numeroAutenticacao, string codigoRetorno, string mensagemRetorno, string numeroPedido, string statusTransacao, string campoLivre)
        {
            this.CodigoAutorizacao  = codigoAutorizacao;
            this.comprovanteVenda = comprovanteVenda;
            this.NumeroSequencialUnico = numeroSequencialUnico;
            this.DataTransacao = dataTransacao;
            this.numeroAutenticacao = numeroAutenticacao;
            this.CodigoRetorno = codigoRetorno;
            this.MensagemRetorno = mensagemRetorno;
            this.NumeroPedido = numeroPedido;
            this.StatusTransacao = statusTransacao;
            this.CampoLivre = campoLivre;
        }

        /// <summary>
        /// Cria uma nova instancia de RespostaREDECARD sem parâmetros
        /// </summary>
        public RespostaREDECARD()
        { 
        }

        /// <summary>
        /// Representação serializada da RespostaREDECARD
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("CodigoAutorizacao:" + codigoAutorizacao);
            sb.AppendLine("ComprovanteVenda:" + comprovanteVenda);
            sb.AppendLine("NumeroSequencialUnico:" + numeroSequencialUnico);
            sb.AppendLine("DataTransacao:" + dataTransacao);
            sb.AppendLine("CodigoRetorno:" + CodigoRetorno);
            sb.AppendLine("MensagemRetorno:" + mensagemRetorno);
            sb.AppendLine("NumeroPedido:" + NumeroPedido);
            sb.AppendLine("StatusTransacao:" + statusTransacao);
            sb.AppendLine("NumeroAutenticacao:" + NumeroAutenticacao);
            sb.AppendLine("QuantidadeParcelas:" + quantidadeParcelas);
            return sb.ToString();
        }
    }
}
