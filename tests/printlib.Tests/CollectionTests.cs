using System.Linq;
using System;
using System.ComponentModel;
using System.Windows.Forms;
using oblavia;
using Xunit;

namespace printlib.Tests
{
    /// <summary>The record lists of die-cut printing and the pipe-marker size list.</summary>
    public class CollectionTests
    {
        private class NamedRecord : DataRecord
        {
            public string Name { get; set; }
            public int Order { get; set; }
        }

        private static int ByName(object x, object y)
        {
            NamedRecord nX = x as NamedRecord, nY = y as NamedRecord;
            if (nX == null || nY == null)
                throw new ArgumentException();
            return string.Compare(nX.Name, nY.Name, StringComparison.CurrentCulture);
        }

        /// <summary>
        /// mcNfpa and mcLanlador sort their die-cut records by name; equal names keep their order
        /// and bound lists are reset.
        /// </summary>
        [Fact]
        public void RecordsSortByTheComparison()
        {
            var records = new RecordCollection();
            foreach (var r in new[] { new NamedRecord { Name = "b", Order = 0 }, new NamedRecord { Name = "a", Order = 1 },
                new NamedRecord { Name = "b", Order = 2 }, new NamedRecord { Name = "a", Order = 3 } })
                records.Add(r);
            ListChangedType? change = null;
            records.ListChanged += (s, e) => change = e.ListChangedType;

            records.Sort(ByName);

            Assert.Equal(new[] { 1, 3, 0, 2 }, new[] { 0, 1, 2, 3 }.Select(i => ((NamedRecord)records[i]).Order));
            Assert.Equal(ListChangedType.Reset, change);
        }

        /// <summary>
        /// The pipe-marking module binds its diameter box to the ANSI sizes and reads the marker
        /// length and letter height of the chosen range; entry 0 is the custom size.
        /// </summary>
        [Fact]
        public void AnsiSizeOfADiameter()
        {
            var cbDiameter = new ComboBox { BindingContext = new BindingContext() };
            cbDiameter.DataSource = PipeMarkerSize.AnsiSizes;
            cbDiameter.DisplayMember = "PipeDiameterInch";
            cbDiameter.SelectedIndex = 3;
            Assert.Equal("2 1/2\" - 6\"", cbDiameter.Text);
            Assert.Equal(12, ((PipeMarkerSize)cbDiameter.SelectedItem).MinLength);
            Assert.Equal(0, PipeMarkerSize.AnsiSizes[0].PipeDiameterInchesMin);

            // outside diameter in inches -> least marker length, letter height (ANSI/ASME A13.1)
            var table = new[] { new[] { 1.0, 8, 0.5 }, new[] { 2.0, 8, 0.75 }, new[] { 4.0, 12, 1.25 }, new[] { 10.0, 24, 2.5 }, new[] { 14.0, 32, 3.5 } };
            foreach (double[] row in table)
            {
                PipeMarkerSize size = PipeMarkerSize.AnsiSizes.Skip(1).Single(s => s.PipeDiameterInchesMin <= row[0] &&
                    (s.PipeDiameterInchesMax == 0 ? row[0] > s.PipeDiameterInchesMin : row[0] <= s.PipeDiameterInchesMax));
                Assert.Equal(row[1], size.MinLength);
                Assert.Equal(row[2], size.FontHeightInches);
            }
        }
    }
}
