using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.Nucleo;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.VISA;

namespace Test
{
    /// <summary>
    ///This is a test class for UnitTest1 and is intended
    ///to contain all UnitTest1 Unit Tests
    ///</summary>
    [TestClass()]
    public class UnitTest1
    {
        private TestContext testContextInstance;
        /// <summary>
        ///Gets or sets the test context which provides
        ///information about and functionality for the current test run.
        ///</summary>
        public TestContext TestContext
        {
            get { return testContextInstance; }
            set { testContextInstance = value; }
        }
        #region Attributes

        [TestMethod()]
        public void TestMethod1()
        {
        }

        #endregion
    }
}
