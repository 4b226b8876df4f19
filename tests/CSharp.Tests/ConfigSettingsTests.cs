/*
 * One ConfigSettings instance saves a style library path and a style set name, and a separate new
 * instance must load the same values back. The values are therefore kept outside any one instance.
 */
using Infragistics.Web.AppStyling;
using Xunit;

namespace CSharp.Tests
{
	public class ConfigSettingsTests
	{
		[Fact]
		public void SavedSettingsLoadBack()
		{
			var saved = new ConfigSettings { DefaultStyleLibraryPath = "/tmp/styles", DefaultStyleSet = "Claymation" };
			Assert.True( saved.Save() );

			var loaded = new ConfigSettings();
			Assert.True( loaded.Load() );
			Assert.Equal( "/tmp/styles", loaded.DefaultStyleLibraryPath );
			Assert.Equal( "Claymation", loaded.DefaultStyleSet );
		}
	}
}
