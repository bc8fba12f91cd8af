/*
 * Tests the Plugin base class through the interfaces the host calls: saving and loading settings
 * through an IStream and through a property bag, the scope setters that hand over chart,
 * application, registry key and locale, and the locale setup of the helpers. The test plug-ins
 * keep what they receive in private fields or a settable Chart property and expose it through
 * getters. Each interface method is called through a cast, as the host calls it.
 */
using System.Runtime.Serialization;
using Interop.cyriRo;
using Interop.PlginLib;
using Xunit;

namespace i2.Notebook.Support.Tests
{
	public class PluginTests
	{
		/// <summary>
		/// A plug-in that keeps what the host hands it in fields, as the layout plug-ins do.
		/// </summary>
		public class FieldPlugin : Plugin
		{
			public string Name = "default";
			public int Count = 1;
			/// <summary>
			/// Private fields that the test below expects SetChart, SetApplication and
			/// InitialiseOptions to fill; the getters exist only so the test can read them.
			/// </summary>
			private LNChart mChart;
			private LNApplication mApp;
			private string mUserRegKey;
			/// <summary>
			/// Each instance gets its own helper; the locale test checks that SetLocale reaches its
			/// translator.
			/// </summary>
			private Ci2VBHelper7 mHelper = new Ci2VBHelper7Class();

			public LNChart ChartField { get { return mChart; } }
			public LNApplication AppField { get { return mApp; } }
			public string RegKeyField { get { return mUserRegKey; } }
			public Ci2VBHelper7 HelperField { get { return mHelper; } }

			protected override void ReadProperties(SerializationInfo info)
			{
				// The keys read here must match those written in WriteProperties, for the stream
				// and the bag alike.
				Name = info.GetString("Name");
				Count = info.GetInt32("Count");
			}

			protected override void WriteProperties(SerializationInfo info)
			{
				info.AddValue("Name", Name);
				info.AddValue("Count", Count);
			}
		}

		/// <summary>
		/// A plug-in with a settable Chart property, as the planar and hierarchy layouts have.
		/// </summary>
		public class PropertyPlugin : Plugin
		{
			private LNChart mOther;
			/// <summary>
			/// When a settable Chart property exists, SetChart assigns it and leaves mOther null,
			/// as the scope test checks.
			/// </summary>
			public LNChart Chart { get; set; }
			public LNChart OtherField { get { return mOther; } }
		}

		[Fact]
		public void SettingsWrittenToTheHostStreamAreReadBackByANewInstance()
		{
			FieldPlugin saved = new FieldPlugin { Name = "saved", Count = 7 };
			MemoryComStream stream = new MemoryComStream();
			((Ii2PersistProperties)saved).WritePropertiesToStream(stream);
			// Rewound so the new instance reads from the start of what was written.
			stream.Inner.Position = 0;

			FieldPlugin loaded = new FieldPlugin();
			((Ii2PersistProperties)loaded).ReadPropertiesFromStream(stream);

			Assert.Equal("saved", loaded.Name);
			Assert.Equal(7, loaded.Count);
		}

		[Fact]
		public void PropertyBagKeepsEachSettingAndAMissingOneKeepsItsCurrentValue()
		{
			FieldPlugin saved = new FieldPlugin { Name = "bagged", Count = 3 };
			PropertyBag bag = new PropertyBag();
			((Ii2PersistProperties)saved).WritePropertiesToPropertyBag(bag);
			Assert.Equal("bagged", bag.Values["Name"]);

			// Removing Count makes the bag throw for it, yet Name is still read and Count keeps
			// the 5 it had.
			bag.Values.Remove("Count");
			FieldPlugin loaded = new FieldPlugin { Count = 5 };
			((Ii2PersistProperties)loaded).ReadPropertiesFromPropertyBag(bag);

			Assert.Equal("bagged", loaded.Name);
			Assert.Equal(5, loaded.Count);
		}

		[Fact]
		public void HostScopeValuesReachThePluginsOwnMembers()
		{
			LNChart chart = Fake<LNChart>.Create();
			LNApplication app = Fake<LNApplication>.Create();

			FieldPlugin fields = new FieldPlugin();
			((Ii2ChartScope)fields).SetChart(chart);
			((Ii2ApplicationScope)fields).SetApplication(app);
			((Ii2Options)fields).InitialiseOptions(@"Software\Test\Options");
			Assert.Same(chart, fields.ChartField);
			Assert.Same(app, fields.AppField);
			Assert.Equal(@"Software\Test\Options", fields.RegKeyField);

			// A settable Chart property takes the chart; the plug-in's fields are left alone.
			PropertyPlugin property = new PropertyPlugin();
			((Ii2ChartScope)property).SetChart(chart);
			Assert.Same(chart, property.Chart);
			// mOther has the same type as the chart but is not touched.
			Assert.Null(property.OtherField);

			((Ii2ChartScope)property).SetChart(null);
			// Passing null clears the property again.
			Assert.Null(property.Chart);
		}

		[Theory]
		[InlineData(1031, "cm")]
		[InlineData(1033, "in")]
		public void SetLocaleInitialisesThePluginsHelperAndTheSharedOne(int locale, string measureWord)
		{
			FieldPlugin plugin = new FieldPlugin();
			((Ii2LocaleScope)plugin).SetLocale(locale);

			Assert.Equal(measureWord, plugin.HelperField.Translator.MeasureWord);
			// HelperWrapper.Helper is shared, so SetLocale on one plug-in changes it for every
			// caller.
			Assert.Equal(measureWord, HelperWrapper.Helper.Translator.MeasureWord);
		}
	}
}
