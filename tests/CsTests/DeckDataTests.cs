/*
 * Checks consumable storage and deck layout files from the outside. Consumables are written
 * through clsConsumablesAPI into the database VisionSupport prepares, then read back through
 * CConsumablesManager, both whole and filtered. A hand-written deck-location XML is loaded through
 * CAppInfo, saved, and loaded again into a fresh CDeckLocationInfo.
 */
using System;
using System.IO;
using DeckConfirmation;
using MileVia.Shared.Consumables;
using Xunit;

namespace CsTests
{
    /// <summary>The consumables manager through 003 and the SQL stand-in, and the deck-location XML.</summary>
    public class DeckDataTests
    {
        /// <summary>
        /// Every consumable added gets the same well geometry, diameter 6 and depth 10 with a flat
        /// bottom, so only name, category and density tell them apart.
        /// </summary>
        private static void Add(string name, string category, string density)
        {
            var c = new clsConsumable
            {
                ConsumableName = name, ConsumableDescription = "deck test", Category = category, Density = density, WellShape = "Circle",
                BottomShape = "Flat", Manufacturer = "Generic", PartNumber = "", Height = 14.5F, WellsDiameter = 6, WellsDepth = 10
            };
            new clsConsumablesAPI().AddConsumable(ref c);
        }

        [Fact]
        public void ConsumablesManagerFiltersByCategoryAndDensity()
        {
            VisionSupport.PrepareConsumablesDatabase();
            Add("Deck Plate 96", "SBS Plate", "96");
            Add("Deck Plate 384", "SBS Plate", "384");
            Add("Deck Tips", "Tip Box", "96");
            var all = new CConsumablesManager();
            string none = "";
            all.LoadConsumables(ref none);
            Assert.Equal(0, all.Consumable("Deck Tips").DVDH);
            // 282.743 is π × 3² × 10, a cylinder with the well diameter 6 and depth 10 set in Add,
            // compared to 2 decimal places.
            Assert.Equal(282.743, all.Consumable("Deck Plate 96").Volume, 2);

            var plates96 = new CConsumablesManager();
            // The filter is category then density, separated by a comma: only Deck Plate 96
            // matches both, while the 384 plate fails on density and the tip box on category.
            string filter = "SBS Plate,96";
            plates96.LoadConsumables(ref filter);
            Assert.True(plates96.ConsumableDict.ContainsKey("Deck Plate 96"));
            Assert.False(plates96.ConsumableDict.ContainsKey("Deck Plate 384"));
            Assert.False(plates96.ConsumableDict.ContainsKey("Deck Tips"));
            CConsumable plate = plates96.Consumable("Deck Plate 96");
            Assert.Equal((96F, "SBS Plate", "Circle", 14.5F), (plate.Density, plate.Category, plate.WellShape, plate.Height));
            Assert.Null(plates96.Consumable("No Such Plate"));
            string name = "Deck Plate 384";
            // Deck Plate 384 was filtered out of plates96, yet GetMasterConsumable still finds it,
            // so this lookup is not limited to the filtered dictionary.
            Assert.Equal("384", plates96.GetMasterConsumable(ref name).Density);
        }

        [Fact]
        public void DeckLocationInformationLoadsAndSavesBack()
        {
            string folder = Path.Combine(Path.GetTempPath(), "deckinfo-" + Guid.NewGuid().ToString("N"));
            // The App subfolder is made up front because the save below writes there and the
            // reload reads from it, while the XML to load sits in the folder itself.
            Directory.CreateDirectory(Path.Combine(folder, "App"));
            File.WriteAllText(Path.Combine(folder, "DeckLocationInformation.xml"),
                "<?xml version='1.0'?><DeckLocationInformation><Version>2</Version><LayoutName>Main</LayoutName><DeckLocations>" +
                "<DeckLocationInfo><Id>1</Id><Name>A1</Name><PlateUsed>True</PlateUsed><PlateMfg>Generic</PlateMfg><PlateName>Samples</PlateName>" +
                "<MaxConsumableHeight>14.5</MaxConsumableHeight><Reagents><ReagentInfo1><Id>1</Id><Name>Buffer</Name><Volume>100</Volume><DeadVolume>5</DeadVolume></ReagentInfo1></Reagents></DeckLocationInfo>" +
                "<DeckLocationInfo><Id>2</Id><Name>A2</Name><PlateUsed>False</PlateUsed></DeckLocationInfo>" +
                "</DeckLocations></DeckLocationInformation>");
            var app = new CAppInfo();
            string appName = "App", certified = folder, user = "";
            app.LoadCurrentApplicationData(ref appName, ref certified, ref user);
            CDeckConsumableInfo a1 = app.DeckLocations.deckConsumableInfo(1);
            Assert.Equal(("A1", true, "Samples", 14.5), (a1.LocationName, a1.PlateUsed, a1.PlateName, a1.MaxConsumableHeight));
            var buffer = (CReagentForDeckLoc)Assert.Single(a1.Reagents);
            Assert.Equal(("Buffer", "100", "5"), (buffer.Name, buffer.Volume, buffer.DeadVolume));
            Assert.False(app.DeckLocations.deckConsumableInfo(2).PlateUsed);

            string prefix = folder + Path.DirectorySeparatorChar;
            app.DeckLocations.SaveDeckLocationInformation(ref prefix, ref appName);
            // A new instance is used, so the values asserted can only come from the saved file and
            // not from memory.
            var reloaded = new CDeckLocationInfo();
            reloaded.LoadDeckLocationInformation(Path.Combine(folder, "App"));
            Assert.Equal("Main", reloaded.LayoutName);
            Assert.Equal("Samples", reloaded.deckConsumableInfo(1).PlateName);
            Assert.Equal("Buffer", ((CReagentForDeckLoc)reloaded.deckConsumableInfo(1).Reagents[0]).Name);
        }
    }
}
