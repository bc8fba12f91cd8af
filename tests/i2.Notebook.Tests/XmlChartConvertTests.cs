/*
 * Checks the XML chart converters, which map enum values to and from their text form. Reflection
 * finds every public static method named To… except ToString and requires exactly 25 of them. Each
 * is paired with the ToString overload that takes its return type, and every enum value is
 * round-tripped through both. The other tests pin the fallback values used for texts that match
 * nothing.
 */
using System;
using System.Linq;
using System.Reflection;
using i2.Notebook.Xml;
using Interop.cyriRo;
using Xunit;

namespace i2.Notebook.Tests
{
    public class XmlChartConvertTests
    {
        // Every value of every enum the XML format stores is written as a text that reads back as
        // that value.
        [Fact]
        public void EachEnumValueIsWrittenAsATextThatReadsBackAsIt()
        {
            MethodInfo[] methods = typeof(XmlChartConvert).GetMethods(BindingFlags.Public | BindingFlags.Static);
            MethodInfo[] parsers = methods.Where(m => m.Name.StartsWith("To") && m.Name != "ToString").ToArray();
            // Adding or removing a parser changes this count, so the test fails until it is
            // updated.
            Assert.Equal(25, parsers.Length);
            foreach (MethodInfo parse in parsers)
            {
                // Single throws unless exactly one ToString overload takes the parser's enum type,
                // so each parser must have one writer.
                MethodInfo write = methods.Single(m => m.Name == "ToString" && m.GetParameters()[0].ParameterType == parse.ReturnType);
                foreach (object value in Enum.GetValues(parse.ReturnType))
                {
                    // Equals is false for a value of any other enum type, so only the
                    // LegendItemType separator is skipped.
                    if (value.Equals(LegendItemType.lcType_Separator)) continue;
                    string text = (string)write.Invoke(null, new[] { value });
                    Assert.True(value.Equals(parse.Invoke(null, new object[] { text })), parse.ReturnType.Name + "." + value + " written as " + text);
                }
            }
        }

        /// <summary>
        /// Matching is case-sensitive: "AutoSize" is not "Autosize", and like null it falls to
        /// AutoSizeManual.
        /// </summary>
        [Theory]
        [InlineData("Autosize", AutoSizeOption.AutoSize)]
        [InlineData("AutosizeManualHeight", AutoSizeOption.AutoSizeOnlyHeight)]
        [InlineData("AutoSize", AutoSizeOption.AutoSizeManual)]   // case counts
        [InlineData(null, AutoSizeOption.AutoSizeManual)]
        public void AutoSizeTextsAreMatchedExactlyElseManual(string text, AutoSizeOption expected)
        {
            Assert.Equal(expected, XmlChartConvert.ToAutoSizeOption(text));
        }

        [Fact]
        public void UnknownTextsGiveTheFixedDefaults()
        {
            Assert.Equal(JunctionOption.JunctionOptionFromPrevious, XmlChartConvert.ToJunctionOption("JunctionOptionCustom"));
            Assert.Equal(FontCharSet.CharSetANSI, XmlChartConvert.ToFontCharSet("charsetarabic"));
            Assert.Equal(LegendHorizontalAlignment.Free, XmlChartConvert.ToLegendHorizontalAlignment("LegendAlignmentTop"));
            Assert.Equal(DotStyle.DotStyleSolid, XmlChartConvert.ToDotStyle(""));
            // An out-of-range ArrowStyle still writes a text, "ArrowNone".
            Assert.Equal("ArrowNone", XmlChartConvert.ToString((ArrowStyle)99));
        }
    }
}
