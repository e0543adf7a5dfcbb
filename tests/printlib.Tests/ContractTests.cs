using System.Linq;
using oblavia;
using Xunit;

namespace printlib.Tests
{
    /// <summary>The shell/module contract as the shell and the modules call it.</summary>
    public class ContractTests
    {
        /// <summary>
        /// The shell switches modules with Normal/Edit/New, printlib's forms and the modules test their
        /// own names; a form's mode field starts at 0, which must be the view mode.
        /// </summary>
        [Fact]
        public void DisplayModeNamesOfTheModulesAreTheShellsThreeModes()
        {
            Assert.Equal(DisplayMode.Normal, default(DisplayMode));
            Assert.Equal(3, new[] { DisplayMode.Normal, DisplayMode.Edit, DisplayMode.New }.Distinct().Count());
            foreach (DisplayMode view in new[] { DisplayMode.Display, DisplayMode.View, DisplayMode.DISPLAY, DisplayMode.READ,
                DisplayMode.NONE, DisplayMode.Print, DisplayMode.viewDrawing, DisplayMode.DisplayMode })
                Assert.Equal(DisplayMode.Normal, view);
            foreach (DisplayMode edit in new[] { DisplayMode.EditMode, DisplayMode.EDIT, DisplayMode.NFPA })
                Assert.Equal(DisplayMode.Edit, edit);
            foreach (DisplayMode create in new[] { DisplayMode.NewMode, DisplayMode.Creation, DisplayMode.PRINT0PAPER, DisplayMode.Advanced })
                Assert.Equal(DisplayMode.New, create);
        }
    }
}
