/*
 * Drives the VISA exchanges that follow the first gateway reply. RealizarRequisicaoReenvio posts a
 * 'Retorno' request with that reply's tid and parses the answer into a
 * RespostaSegundaRequisicaoVISA. RealizarRequisicaoCaptura takes that object and sends a 'Captura'
 * request as a GET query. It returns the raw HTML, which RenderizarRequisicaoCapturaInicial writes
 * to the page. Capture needs the second reply, and only the reenvio step in this class builds one,
 * so reenvio must come first. The static helpers read, or echo, fields the gateway sends back in a
 * request.
 */
using System;
using System.IO;
using System.Net;
using System.Web;
using APIPelnorixGateway.VISA.QueryString;
using APIPelnorixGateway.VISA.Respostas;

namespace APIPelnorixGateway.VISA
{
    /// <summary>
    /// Classe que gerencia as reuquisições ao gateway
    /// </summary>
    public sealed class GerenciadorRequisicaoVISA
    {
        #region Campos privados

        /// <summary>
        /// Supplies identificacao and ambiente to both requests and URLRetornoVisa to the Retorno
        /// request only.
        /// </summary>
        private ConfiguracaoVISA _configuracaoVisaVBV;
        /// <summary>
        /// The first reply; only its NumeroTransacao is read, as the tid of the Retorno request.
        /// </summary>
        private RespostaVISA _respostaVisa;
        #endregion

        #region Construtor

        /// <summary>
        /// Construtor da classe GerenciadorRequisicaoVISA
        /// </summary>
        /// <param name="configuracaoVisaVBV"></param>
        /// <param name="respostaVisa"></param>
        public GerenciadorRequisicaoVISA(ConfiguracaoVISA configuracaoVisaVBV, RespostaVISA respostaVisa)
        {
            _configuracaoVisaVBV = configuracaoVisaVBV;
            _respostaVisa = respostaVisa;
        }

        #endregion 

        #region Métodos publicos

        /// <summary>
        /// Método que realiza requisição de reenvio:no caso a segunda requisicao em uma integração VISA
        /// </summary>
        /// <returns></returns>
        public RespostaSegundaRequisicaoVISA RealizarRequisicaoReenvio()
        {
            //Obtem o NameValueCollection passando como parâmetro afiliação, ambiente, formaPagamento, modulo, numero do pedido.
            System.Collections.Specialized.NameValueCollection nameValueCollection = new System.Collections.Specialized.NameValueCollection();

            //Parâmetros
            nameValueCollection.Add("identificacao", _configuracaoVisaVBV.Identificacao);
            nameValueCollection.Add("ambiente", _configuracaoVisaVBV.Ambiente.ToString());
            nameValueCollection.Add("modulo", Modulos.VISAVBV);
            nameValueCollection.Add("operacao", "Retorno");
            // Links this call to the first reply, through the RespostaVISA passed to the
            // constructor.
            nameValueCollection.Add("tid", _respostaVisa.NumeroTransacao);
            nameValueCollection.Add("URLRetornoVisa", _configuracaoVisaVBV.UrlRetornoVisa);

            //Efetua a requisição retorno
            return ObterResultadoReenvio(Utilidades.RealizarRequisicaoModoPost(nameValueCollection));
        }

        /// <summary>
        /// Método que realiza requisição de captura:no caso a terceira requisição(frame) em uma integração VISA
        /// </summary>
        /// <returns></returns>
        public string RealizarRequisicaoCaptura(RespostaSegundaRequisicaoVISA respostaRequisicaoReenvio)
        {
            //Obtem o NameValueCollection passando como parâmetro afiliação, ambiente, formaPagamento, modulo, numero do pedido
            System.Collections.Specialized.NameValueCollection nameValueCollection = new System.Collections.Specialized.NameValueCollection();

            //Parâmetros
            nameValueCollection.Add("tid", respostaRequisicaoReenvio.NumeroTransacao);
            // This request takes its tid from the second reply rather than from the constructor's
            // RespostaVISA. It carries no URLRetornoVisa.
            nameValueCollection.Add("ambiente", _configuracaoVisaVBV.Ambiente.ToString());
            nameValueCollection.Add("modulo", Modulos.VISAVBV);
            nameValueCollection.Add("Operacao", "Captura");
            nameValueCollection.Add("free", respostaRequisicaoReenvio.CampoLivre);
            // Whatever Utilidades.GerarQueryString returns is joined to
            // Configuracao.URLCOMPONENTEPELNORIX with a single '?'. The request goes out as a
            // plain GET, unlike the POST used by the reenvio step.
            nameValueCollection.Add("identificacao", _configuracaoVisaVBV.Identificacao);

            //Efetua a requisição para a componente MMPG
            return RealizarRequisicaoCapturaVISA(Configuracao.URLCOMPONENTEPELNORIX + '?' + Utilidades.GerarQueryString(nameValueCollection));
        }


        /// <summary>
        /// Método que escreve a resposta da requisição de captura no contexto
        /// </summary>
        /// <param name="resposta"></param>
        /// <param name="contexto"></param>
        public void RenderizarRequisicaoCapturaInicial(string resposta, HttpContext contexto)
        {
            // Clears both the buffered body and, through Clear, the buffered headers before
            // writing, so the page holds only the gateway's HTML. Output already flushed to the
            // client is not affected.
            contexto.Response.ClearContent();
            contexto.Response.Clear();
            contexto.Response.Write(resposta);
        }
        #endregion

        #region Métodos estáticos

        /// <summary>
        /// Reads the capture result that the gateway sends back in the current request. The keys
        /// lr, tid, ars and free fill Codigoretornotransacao, Numerotransacao, Ars and Campolivre,
        /// and an absent key gives null. It is static, so a return page can call it without an
        /// instance.
        /// </summary>
        public static RespostaRequisicaoCapturaVISA ObterResultadoCaptura(HttpContext contexto)
        {
            RespostaRequisicaoCapturaVISA respostaRequisicaoCapturaVISA = new RespostaRequisicaoCapturaVISA
                                                                              {
                                                                                  Codigoretornotransacao = contexto.Request["lr"],
                                                                                  Numerotransacao = contexto.Request["tid"],
                                                                                  Ars = contexto.Request["ars"],
                                                                                  Campolivre = contexto.Request["free"]
                                                                              };

            return respostaRequisicaoCapturaVISA;
        }

        /// <summary>
        /// Método que obtem uma respostaRequisicaoVISA
        /// </summary>
        /// <param name="fonte"></param>
        /// <returns></returns>
        private RespostaSegundaRequisicaoVISA ObterResultadoReenvio(string fonte)
        {

            // Each property comes from the reply text under its key in
            // SegundoRetornoQueryStringVISA. 'authenttype' is not looked up, so TipoAutenticacao
            // stays null on the returned object.
            RespostaSegundaRequisicaoVISA respostaRequisicaoVISA = new RespostaSegundaRequisicaoVISA
            {
                CodigoRetornoTransacao = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.CODIGORETORNOTRANSACAO),
                NumeroTransacao = Utilidades.ObterValorCampoRetorno(fonte,SegundoRetornoQueryStringVISA.NUMEROTRANSACAO),
                CampoLivre = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.CAMPOLIVRE),
                Ars = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.ARS),
                CodigoAutorizacao = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.CODIGOAUTORIZACAO),
                NumeroOrdem = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.NUMEROORDEM),
                TotalTransacao = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.TOTALTRANSACAO),
                HashCartao = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.HASHCARTAO),
                CodigoBanco = Utilidades.ObterValorCampoRetorno(fonte, SegundoRetornoQueryStringVISA.CODIGOBANCO)
            };

            return respostaRequisicaoVISA;
        }

        /// <summary>
        /// Reonderiza os dados retornados da requisição ao gateway e dispostos na queryString de acordo com a API PelnoRix Gateway
        /// </summary>
        /// <param name="contexto">Contexto em que será inserido os dados da requisição ao gateway</param>
        public static void RenderizarDadosDoReenvio(HttpContext contexto)
        {
            //Parâmetros
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.CODIGORETORNOTRANSACAO, contexto.Request[SegundoRetornoQueryStringVISA.CODIGORETORNOTRANSACAO]));
            // Writes the same nine keys as ObterResultadoReenvio, in the same order, each under
            // its own name with the value taken from the request.
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.NUMEROTRANSACAO, contexto.Request[SegundoRetornoQueryStringVISA.NUMEROTRANSACAO]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.CAMPOLIVRE, contexto.Request[SegundoRetornoQueryStringVISA.CAMPOLIVRE]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.ARS, contexto.Request[SegundoRetornoQueryStringVISA.ARS]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.CODIGOAUTORIZACAO, contexto.Request[SegundoRetornoQueryStringVISA.CODIGOAUTORIZACAO]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.NUMEROORDEM, contexto.Request[SegundoRetornoQueryStringVISA.NUMEROORDEM]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.TOTALTRANSACAO, contexto.Request[SegundoRetornoQueryStringVISA.TOTALTRANSACAO]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.HASHCARTAO, contexto.Request[SegundoRetornoQueryStringVISA.HASHCARTAO]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno(SegundoRetornoQueryStringVISA.CODIGOBANCO, contexto.Request[SegundoRetornoQueryStringVISA.CODIGOBANCO]));
        }

        /// <summary>
        /// Renderiza os dados da captura
        /// </summary>
        /// <param name="contexto"></param>
        [Obsolete("O método não está funcionando corretamente com o ambiente da pelnorix")]
        private static void RenderizarDadosDaCaptura(HttpContext contexto)
        {
            //Parâmetros
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("lr", contexto.Request["lr"]));
            // Echoes five capture keys. 'cap' appears only here, and ObterResultadoCaptura does
            // not read it.
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("tid", contexto.Request["tid"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("cap", contexto.Request["cap"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("ars", contexto.Request["ars"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("free", contexto.Request["free"]));
        }

        /// <summary>
        /// HttpWebRequest defaults to GET, and the whole response body is returned as text. A
        /// non-success HTTP status makes GetResponse throw WebException, which is not caught here.
        /// Closing the StreamReader also closes the response stream under it.
        /// </summary>
        private static string RealizarRequisicaoCapturaVISA(string url)
        {
            WebRequest requisicao = WebRequest.Create(url);
            Stream resposta = requisicao.GetResponse().GetResponseStream();
            StreamReader stream = new StreamReader(resposta);
            string html = stream.ReadToEnd();
            stream.Close();

            return html;
        }
        #endregion
    }
}
