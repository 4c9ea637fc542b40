/*
 * Holds the second VISA reply as raw strings, filled by
 * GerenciadorRequisicaoVISA.ObterResultadoReenvio. Its NumeroTransacao and CampoLivre become the
 * 'tid' and 'free' fields of the capture request.
 */
using System.Text;

namespace APIPelnorixGateway.VISA.Respostas
{
    public sealed class RespostaSegundaRequisicaoVISA
    {
        #region Campos privados
        /// <summary>
        /// Filled from 'tid' and sent as 'tid' in the capture request.
        /// </summary>
        private string numeroTransacao;
        /// <summary>
        /// Filled from 'lr'.
        /// </summary>
        private string codigoRetornoTransacao;
        private string codigoAutorizacao;
        private string ars;
        private string numeroOrdem;
        /// <summary>
        /// Filled from 'free' and sent back as 'free' when capturing.
        /// </summary>
        private string campoLivre;
        /// <summary>
        /// Filled from 'price', kept as text.
        /// </summary>
        private string totalTransacao;
        /// <summary>
        /// ObterResultadoReenvio does not fill this field, so it stays null unless a caller sets
        /// it.
        /// </summary>
        private string tipoAutenticacao;
        /// <summary>
        /// Filled from 'pan'.
        /// </summary>
        private string hashCartao;
        /// <summary>
        /// Filled from 'bank'.
        /// </summary>
        private string codigoBanco;
        #endregion

        #region Propriedades
        public string NumeroTransacao
        {
            set { numeroTransacao = value; }
            get { return numeroTransacao; }
        }

        public string CodigoRetornoTransacao
        {
            set { codigoRetornoTransacao = value; }
            get { return codigoRetornoTransacao; }
        }
        public string CodigoAutorizacao
        {
            set { codigoAutorizacao = value; }
            get { return codigoAutorizacao; }
        }
        public string Ars
        {
            set { ars = value; }
            get { return ars; }
        }
        public string NumeroOrdem
        {
            set { numeroOrdem = value; }
            get { return numeroOrdem; }
        }
        public string CampoLivre
        {
            set { campoLivre = value; }
            get { return campoLivre; }
        }
        public string TotalTransacao
        {
            set { totalTransacao = value; }
            get { return totalTransacao; }
        }
        public string TipoAutenticacao
        {
            set { tipoAutenticacao = value; }
            get { return tipoAutenticacao; }
        }

        public string HashCartao
        {
            set { hashCartao = value; }
            get { return hashCartao; }
        }

        public string CodigoBanco
        {
            set { codigoBanco = value; }
            get { return codigoBanco; }
        }


        #endregion

        #region Métodos sobrescritos

        /// <summary>
        /// Joins each label and its value with no separator. For example, NumeroTransacao '123' and
        /// CodigoRetornoTransacao '00' begin the text as
        /// 'NumeroTransacao123CodigoRetornoTransacao00'. StringBuilder.Append adds nothing for a
        /// null string, so an unset value leaves its label followed directly by the next label.
        /// </summary>
        public override string ToString()
        {
            return new StringBuilder().Append("NumeroTransacao").Append(numeroTransacao)
                                      .Append("CodigoRetornoTransacao").Append(codigoRetornoTransacao)
                                      .Append("CodigoAutorizacao").Append(CodigoAutorizacao)
                                      .Append("Ars").Append(Ars)
                                      .Append("NumeroOrdem").Append(NumeroOrdem)
                                      .Append("CampoLivre").Append(CampoLivre)
                                      .Append("TotalTransacao").Append(TotalTransacao)
                                      .Append("TipoAutenticacao").Append(TipoAutenticacao)
                                      .Append("HashCartao").Append(HashCartao)
                                      .Append("CodigoBanco").Append(CodigoBanco)
                                      .ToString();
        }

        #endregion 
    }
}
