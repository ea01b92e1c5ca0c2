/*
 * Checks that an add-in built on PIConnectorCustomBar or PIConnectorStdAddinBar gets its buttons
 * onto a named bar when its AddInHost connects. It also checks that pressing a button by its
 * caption runs that button's action. On disconnect an add-in takes away only its own buttons, and
 * the bar itself is deleted once no buttons are left on it. Both bar kinds are covered, and a
 * shared bar is tested with two add-ins at once.
 */
using System.Collections.Generic;
using System.Linq;
using PSAddinManager;
using PWICOMMANDBARSLib;
using Veltelio.SylaDor.Libraries.AddInsUtils;
using Xunit;

namespace CSharpTests.AddInsUtils
{
    // Add-ins built on 001's bar classes the way 018 builds its connector: buttons from CreateCommandBarButtons.
    public class CustomBarAddIn : PIConnectorCustomBar
    {
        public readonly List<string> Clicked = new List<string>();
        private readonly string m_prefix;
        public CustomBarAddIn(string prefix) { m_prefix = prefix; }
        /// <summary>
        /// The prefix keeps the captions of two instances apart on a shared bar, and
        /// AddInHost.Press finds buttons by caption.
        /// </summary>
        protected override void CreateCommandBarButtons()
        {
            AddCommandBarButton(m_prefix + " first", "tip 1", "desc 1", () => Clicked.Add("first"), m_prefix + "1", 0);
            AddCommandBarButton(m_prefix + " second", "tip 2", "desc 2", () => Clicked.Add("second"), m_prefix + "2", 1);
        }
    }

    public class StdBarAddIn : PIConnectorStdAddinBar
    {
        public int Clicks;
        protected override void CreateCommandBarButtons()
        {
            AddCommandBarButton("Std button", "tip", "desc", () => Clicks++, "std", 0);
        }
    }

    public class AddInBarTests
    {
        /// <summary>
        /// xUnit builds a new instance for every test, so the application state is reset before
        /// each test runs.
        /// </summary>
        public AddInBarTests() { SylaDor.ApplicationClass.ResetForTest(); }

        /// <summary>
        /// Gives null once the bar is gone, which the removal checks rely on; SingleOrDefault also
        /// throws if two bars share the name, so a duplicated bar fails the test.
        /// </summary>
        private static CommandBarClass Bar(string name) => AddInHost.CommandBars.Bars.SingleOrDefault(b => b.Name == name);

        [Fact]
        public void CustomBar_CreatesButtonsThatClickAndRemovesBarOnDisconnect()
        {
            var addIn = new CustomBarAddIn("A");
            var host = new AddInHost(addIn);
            Assert.True(host.Connect());

            var bar = Bar("Custom Addin Panel");
            Assert.True(bar.Visible);
            Assert.Equal(new[] { "A first", "A second" }, bar.Controls.Cast<CommandBarButtonClass>().Select(b => b.Caption));
            // Only the second button's style is checked.
            Assert.Equal(PWICommandBarButtonStyle.pwiButtonCaption, ((CommandBarButtonClass)bar.Controls[1]).Style);

            AddInHost.Press("A second");
            Assert.Equal(new[] { "second" }, addIn.Clicked);

            host.Disconnect();
            Assert.Null(Bar("Custom Addin Panel"));
            Assert.True(bar.Deleted);
        }

        [Fact]
        public void CustomBar_IsReusedAndKeptWhileAnotherAddInsButtonsRemain()
        {
            var hostA = new AddInHost(new CustomBarAddIn("A"));
            var hostB = new AddInHost(new CustomBarAddIn("B"));
            hostA.Connect();
            hostB.Connect();
            var bar = Bar("Custom Addin Panel");
            // Both add-ins share one bar, two buttons each.
            Assert.Equal(4, bar.Controls.Count);

            hostA.Disconnect();
            // The same bar object stays while B's buttons are still on it.
            Assert.Same(bar, Bar("Custom Addin Panel"));
            Assert.Equal(new[] { "B first", "B second" }, bar.Controls.Cast<CommandBarButtonClass>().Select(b => b.Caption));
            AddInHost.Press("B first");
            Assert.Equal(new[] { "first" }, ((CustomBarAddIn)hostB.AddIn).Clicked);

            hostB.Disconnect();
            Assert.Null(Bar("Custom Addin Panel"));
        }

        [Fact]
        public void StdAddinBar_FallsBackToDefaultNameAndIsRemovedWhenEmpty()
        {
            var addIn = new StdBarAddIn();
            var host = new AddInHost(addIn);
            host.Connect();
            Assert.NotNull(Bar("Addin Panel"));
            AddInHost.Press("Std button");
            Assert.Equal(1, addIn.Clicks);
            host.Disconnect();
            Assert.Null(Bar("Addin Panel"));
            Assert.Null(AddInHost.FindButton("Std button"));
        }
    }
}
