/*
 * Runs the two server-to-server calls that follow the browser payment step. The first is a
 * "Retorno" request that asks again for the authorization result, using the TID held in
 * RespostaVisa. The second is a "Captura" request that sends the TID and free field returned by
 * the first, so capture has to come after reenvio. Each call builds a field collection, posts it
 * through Utils.RealizarRequisicao and parses the tagged reply into a response object. Two static
 * methods do the reverse: they read incoming request fields and write them out as HTML-encoded tag
 * pairs, in the same format the parsers read.
 */
using System.Web;
using System.Collections.Specialized;

namespace VISAVBV
{
    public sealed class GerenciadorRequisicaoVisa
    {
        /// <summary>
        /// Shared by both requests; supplies identificacao, ambiente, modulo, the target URL and
        /// the return URL.
        /// </summary>
        private readonly ConfiguracaoVisaVBV _configuracaoVisaVBV;
        /// <summary>
        /// Only NumeroTransacao is read from this object here, as the tid of the reenvio request.
        /// </summary>
        private readonly RespostaVisa _respostaVisa;


        /// <summary>
        /// References are stored without checks; a null argument surfaces as a
        /// NullReferenceException on the first request instead.
        /// </summary>
        public GerenciadorRequisicaoVisa(ConfiguracaoVisaVBV configuracaoVisaVBV, RespostaVisa respostaVisa)
        {
            _configuracaoVisaVBV = configuracaoVisaVBV;
            _respostaVisa = respostaVisa;

        }

        /// <summary>
        /// Network failures and timeouts raised by the HTTP call are not caught here and propagate
        /// to the caller.
        /// </summary>
        public RespostaRequisicaoReenvio RealizarRequisicaoReenvio()
        {

            var query = new NameValueCollection();
            query.Add("identificacao", _configuracaoVisaVBV.Identificacao);
            query.Add("ambiente", _configuracaoVisaVBV.Ambiente);
            query.Add("modulo", _configuracaoVisaVBV.Modulo);
            // The operacao value selects which operation the remote component performs; this
            // request uses "Retorno" and capture uses "Captura".
            query.Add("operacao", "Retorno");

            /*Em caso de reenvio, utilizar o mesmo TID que originou a solicitação de autenticação. */
            query.Add("tid", _respostaVisa.NumeroTransacao);


            // The return URL is sent only with this request, not with the capture.
            query.Add("URLRetornoVisa", _configuracaoVisaVBV.UrlRetornoVisa);

            // Tags absent from the reply come back as empty strings in the result, not null.
            return ObterResultadoReenvio(Utils.RealizarRequisicao(_configuracaoVisaVBV, query));
        }

        /// <summary>
        /// Needs the result of RealizarRequisicaoReenvio. If that reply lacked a tid tag, the
        /// capture is sent with an empty tid.
        /// </summary>
        public RespostaRequisicaoCaptura RealizarRequisicaoCaptura(RespostaRequisicaoReenvio respostaRequisicaoReenvio)
        {
            var query = new NameValueCollection();
            query.Add("identificacao", _configuracaoVisaVBV.Identificacao);
            query.Add("ambiente", _configuracaoVisaVBV.Ambiente);
            query.Add("modulo", _configuracaoVisaVBV.Modulo);
            query.Add("operacao", "Captura");

            /*Em caso de reenvio, utilizar o mesmo TID que originou a solicitação de autenticação. */
            query.Add("tid", respostaRequisicaoReenvio.NumeroTransacao);
            // Returns the free field received from reenvio unchanged.
            query.Add("free", respostaRequisicaoReenvio.CampoLivre);

            return ObterResultadoCaptura(Utils.RealizarRequisicao(_configuracaoVisaVBV, query));
        }

        /// <summary>
        /// Reads each field through HttpRequest's indexer, which looks in query string, form,
        /// cookies and server variables. It writes nine fields in a fixed order. An absent field
        /// becomes an empty tag pair, for example &lt;lr&gt;&lt;/lr&gt;.
        /// </summary>
        public static void RenderizarDadosDoReenvio(HttpContext contexto)
        {
            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.CODIGORETORNOTRANSACAO,
                contexto.Request[VisaSegundoRetornoQueryString.CODIGORETORNOTRANSACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.NUMEROTRANSACAO,
                contexto.Request[VisaSegundoRetornoQueryString.NUMEROTRANSACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.CAMPOLIVRE,
                contexto.Request[VisaSegundoRetornoQueryString.CAMPOLIVRE]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.ARS,
                contexto.Request[VisaSegundoRetornoQueryString.ARS]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.CODIGOAUTORIZACAO,
                contexto.Request[VisaSegundoRetornoQueryString.CODIGOAUTORIZACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.NUMEROORDEM,
                contexto.Request[VisaSegundoRetornoQueryString.NUMEROORDEM]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.TOTALTRANSACAO,
                contexto.Request[VisaSegundoRetornoQueryString.TOTALTRANSACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.HASHCARTAO,
                contexto.Request[VisaSegundoRetornoQueryString.HASHCARTAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaSegundoRetornoQueryString.CODIGOBANCO,
                contexto.Request[VisaSegundoRetornoQueryString.CODIGOBANCO]));

        }

        /// <summary>
        /// Same pattern as RenderizarDadosDoReenvio, but with the five capture tags: lr, tid, cap,
        /// ars and free.
        /// </summary>
        public static void RenderizarDadosDaCaptura(HttpContext contexto)
        {
            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaRetornoCapturaQueryString.CODIGORETORNOTRANSACAO,
                contexto.Request[VisaRetornoCapturaQueryString.CODIGORETORNOTRANSACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaRetornoCapturaQueryString.NUMEROTRANSACAO,
                contexto.Request[VisaRetornoCapturaQueryString.NUMEROTRANSACAO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaRetornoCapturaQueryString.VALORCAPTURADO,
                contexto.Request[VisaRetornoCapturaQueryString.VALORCAPTURADO]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaRetornoCapturaQueryString.ARS,
                contexto.Request[VisaRetornoCapturaQueryString.ARS]));

            contexto.Response.Write(Utils.RenderizarCampoRetorno(VisaRetornoCapturaQueryString.CAMPOLIVRE,
                contexto.Request[VisaRetornoCapturaQueryString.CAMPOLIVRE]));
        }

        /// <summary>
        /// Each property is a separate case-insensitive tag search over the whole reply. For
        /// example, "&lt;lr&gt;00&lt;/lr&gt;&lt;tid&gt;123&lt;/tid&gt;" gives
        /// Codigoretornotransacao "00", Numerotransacao "123" and empty strings for the other
        /// three.
        /// </summary>
        private RespostaRequisicaoCaptura ObterResultadoCaptura(string fonte)
        {
            return new RespostaRequisicaoCaptura
            {
                Codigoretornotransacao = Utils.ObterValorCampoRetorno(fonte, VisaRetornoCapturaQueryString.CODIGORETORNOTRANSACAO),
                Numerotransacao = Utils.ObterValorCampoRetorno(fonte, VisaRetornoCapturaQueryString.NUMEROTRANSACAO),
                Valorcapturado = Utils.ObterValorCampoRetorno(fonte, VisaRetornoCapturaQueryString.VALORCAPTURADO),
                Ars = Utils.ObterValorCampoRetorno(fonte, VisaRetornoCapturaQueryString.ARS),
                Campolivre = Utils.ObterValorCampoRetorno(fonte, VisaRetornoCapturaQueryString.CAMPOLIVRE)
            };
        }

        /// <summary>
        /// Extracts nine tags from the reenvio reply in the same way. The authenttype tag is not
        /// read here.
        /// </summary>
        private RespostaRequisicaoReenvio ObterResultadoReenvio(string fonte)
        {
            return new RespostaRequisicaoReenvio
            {
                Codigoretornotransacao =
                    Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.CODIGORETORNOTRANSACAO),
                NumeroTransacao = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.NUMEROTRANSACAO),
                CampoLivre = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.CAMPOLIVRE),
                Ars = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.ARS),
                CodigoAutorizacao = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.CODIGOAUTORIZACAO),
                NumeroOrdem = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.NUMEROORDEM),
                TotalTransacao = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.TOTALTRANSACAO),
                HashCartao = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.HASHCARTAO),
                CodigoBanco = Utils.ObterValorCampoRetorno(fonte, VisaSegundoRetornoQueryString.CODIGOBANCO)
            };
        }
    }
}
