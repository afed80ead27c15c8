/*
 * Tests CalculatorEngine by pushing sequences of buttons. Press builds a fresh engine, turns each
 * string into a Numeric button and passes CalculatorButton arguments through unchanged, so digits
 * and operators can be mixed in one call. The tests cover left-to-right evaluation, a chained
 * result under a comma-decimal culture, and the error state after division by zero.
 */
using System.Globalization;
using System.Threading;
using Infragistics.Win.UltraWinEditors.UltraWinCalc;
using Xunit;

namespace UltraWinEditors.Tests
{
    public class CalculatorEngineTests
    {
        private static CalculatorEngine Press(params object[] keys)
        {
            CalculatorEngine engine = new CalculatorEngine();
            foreach (object k in keys)
                engine.PushButton(k as CalculatorButton ?? new CalculatorButton((string)k, CalculatorButtonType.Numeric));
            return engine;
        }

        private static CalculatorButton Op(string key) { return new CalculatorButton(key, CalculatorButtonType.Operator); }
        /// <summary>
        /// A single instance that every test pushes, twice within the comma-culture test.
        /// </summary>
        private static readonly CalculatorButton Equal = new CalculatorButton("=", CalculatorButtonType.OperatorPerformPendingCalculations);

        // 12 + 3 * 2 = : the second operator first folds 12 + 3, so the result is 30.
        [Fact]
        public void KeySequenceComputesLeftToRight()
        {
            CalculatorEngine engine = Press("1", "2", Op("+"), "3", Op("*"), "2", Equal);

            Assert.False(engine.HasErrorOccurred);
            Assert.Equal(30m, engine.DisplayValue);
        }

        // Under a culture whose decimal separator is a comma, 5 / 2 = * 2 = carries on from 2.5 and gives 5.
        [Fact]
        public void ChainedResultKeepsItsDecimalsUnderACommaCulture()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                // 5 / 2 = shows 2.5. The following * 2 = continues from that 2.5 and gives 5.
                Assert.Equal(5m, Press("5", Op("/"), "2", Equal, Op("*"), "2", Equal).DisplayValue);
            }
            finally
            {
                // Restores the thread's culture so that later tests on the same thread are not
                // affected.
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        // 8 / 0 = fails: the engine enters its error state, shows the failure text and ignores digits until cleared.
        [Fact]
        public void DivisionByZeroEntersErrorStateUntilCleared()
        {
            string failure = null;
            CalculatorEngine engine = new CalculatorEngine();
            engine.DefaultCalculationFail += (s, e) => failure = e.ErrMsg;
            foreach (CalculatorButton b in new[] { new CalculatorButton("8", CalculatorButtonType.Numeric), Op("/"), new CalculatorButton("0", CalculatorButtonType.Numeric), Equal })
                engine.PushButton(b);

            Assert.True(engine.HasErrorOccurred);
            Assert.NotNull(failure);
            // In the error state, the display shows the text passed to DefaultCalculationFail.
            Assert.Equal(failure, engine.DisplayString);

            engine.PushButton(new CalculatorButton("5", CalculatorButtonType.Numeric));
            Assert.Equal(failure, engine.DisplayString);

            engine.PushButton(new CalculatorButton("C", CalculatorButtonType.ActionButton));
            Assert.False(engine.HasErrorOccurred);
        }
    }
}
