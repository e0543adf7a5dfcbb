using System;
using oblavia;
using Xunit;

namespace printlib.Tests
{
    /// <summary>The label records as the forms, data managers and modules fill and read them.</summary>
    public class LabelDataTests
    {
        /// <summary>
        /// A new arc-flash label must read back what frmLanlador and the managers test before
        /// anything is set: empty ids (Print refuses a label with neither), an empty PPE table to
        /// add to, AC, and a date a DateTimePicker takes.
        /// </summary>
        [Fact]
        public void NewLanladorHasTheDefaultsItsUsersRelyOn()
        {
            lanlador label = new lanlador(900, 600, true);
            Assert.Equal(string.Empty, label.EquipmentID);
            Assert.Equal(string.Empty, label.BusName);
            Assert.Equal(string.Empty, label.Project);
            Assert.Equal(string.Empty, label.Language);
            Assert.Equal(string.Empty, label.MinArcRatingPPE);
            Assert.Empty(label.PPEItems);
            Assert.Equal(1, label.IsAC);
            Assert.Equal(0, label.DangerLevel);
            Assert.Equal(0, label.ShowCategory);
            Assert.True((DateTime.Now - label.DateOfAssessment).TotalMinutes < 1);
            Assert.Null(label.Comments);
            Assert.Null(label["no such field"]);

            label.EquipmentID = "MCC-1";
            label.PPEItems.Add("gloves", new ppe("gloves", true));
            Assert.Equal("MCC-1", label["equipmentId"]);

            lanlador blank = lanlador.getBlank(label);
            Assert.Equal(new[] { 900, 600 }, new[] { blank.Width, blank.Height });
            Assert.True(blank.Landscape);
            Assert.Equal(string.Empty, blank.EquipmentID);
            Assert.Empty(blank.PPEItems);
        }

        /// <summary>The PPE lists show an item by its translated text, else by its name.</summary>
        [Fact]
        public void PpeShowsItsText()
        {
            Assert.Equal("gloves", new ppe("gloves").ToString());
            Assert.Equal("Guantes", new ppe("gloves", true, "Guantes").ToString());
        }

        /// <summary>
        /// NFPA labels keep their fields in the same indexer: unset ratings read -1 and hazard
        /// lists are joined and split again.
        /// </summary>
        [Fact]
        public void NfpaFieldsLiveInTheIndexer()
        {
            nfpa label = new nfpa(300, 113, false);
            Assert.Equal(-1, label.HealthRating);
            Assert.Null(label.HealthHazardList);
            label.FireRating = 3;
            label.HealthHazardList = new[] { "Toxic", "Irritant" };
            Assert.Equal(3, label["fireRating"]);
            Assert.Equal("Toxic. Irritant", label.HealthHazards);
            Assert.Equal(new[] { "Toxic", "Irritant" }, label.HealthHazardList);
            Assert.Equal(new[] { 300, 113 }, new[] { nfpa.getBlank(label).Width, nfpa.getBlank(label).Height });
            Assert.Null(nfpa.getBlank(label).ChemicalName);
        }
    }
}
