/*
 * Tests two core helpers: one that reads an object's public properties into a string dictionary,
 * and one that builds a URL query string from a NameValueCollection. The property tests use the
 * nested Simples class as input and look values up by exact property name.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.Nucleo;

namespace Test.Nucleo
{
    [TestClass()]
    public class UtilidadesTeste
    {
        [TestMethod()]
        public void TestObterPropriedadesEValoresDeObjeto()
        {
            Simples simples = new Simples();
            simples.Prop1 = "A";
            simples.Prop2 = 2;

            Dictionary<String, String> dic;
            dic = Utilidades.ObterPropriedadesEValoresDeObjeto(simples);

            Assert.AreEqual("A", dic["Prop1"]);
            // The int property comes back as its string form, so every value in the dictionary is
            // text.
            Assert.AreEqual("2", dic["Prop2"]);            
        }

        [TestMethod()]
        public void TestGerarQueryString()
        {
            var query = new System.Collections.Specialized.NameValueCollection { { "tid", "T1" }, { "free", "a&b c" } };
            // Pairs are joined with "&" in insertion order, and inside a value "&" is encoded as
            // %26 and a space as "+", so the value's own "&" cannot split the pair.
            Assert.AreEqual("tid=T1&free=a%26b+c", Utilidades.GerarQueryString(query));
        }

        [TestMethod()]
        [ExpectedException(typeof(KeyNotFoundException))]
        public void TestObterPropriedadesEValoresDeObjetoPropInvalida()
        {
            Simples simples = new Simples();
            simples.Prop1 = "A";
            simples.Prop2 = 2;

            Dictionary<String, String> dic;
            dic = Utilidades.ObterPropriedadesEValoresDeObjeto(simples);

            // A lowercase key must not match "Prop1", so the test expects this lookup to throw
            // KeyNotFoundException.
            Assert.AreEqual("A", dic["prop1"]);
        }

        /// <summary>
        /// Plain input type with one string and one int property, so the tests cover both a text
        /// value and a converted number.
        /// </summary>
        public class Simples
        {
            private string prop1;
            private int prop2;

            public string Prop1
            {
                get { return prop1; }
                set { prop1 = value; }
            }
            public int Prop2
            {
                get { return prop2; }
                set { prop2 = value; }
            }
        }
    }
}
