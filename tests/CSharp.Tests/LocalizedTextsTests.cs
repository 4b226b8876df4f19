/*
 * Scans every exported type in the assemblies of three web parts. It fails if any public declared
 * property has a Category or Description attribute whose text still starts with LC_ or LD_, and
 * names each such property in the failure.
 */
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using Xunit;

namespace CSharp.Tests
{
	public class LocalizedTextsTests
	{
		[Fact]
		public void CategoriesAndDescriptionsOfTheDropDownListbarAndComboPartsAreLocalized()
		{
			// Each part type only selects its assembly. Attributes that are neither Category nor
			// Description give an empty string, which matches neither prefix.
			var keys = from part in new[] { typeof(Infragistics.WebUI.WebDropDown.DropButton), typeof(Infragistics.WebUI.UltraWebListbar.UltraWebListbar), typeof(Infragistics.WebUI.WebCombo.WebCombo) }
				from type in part.Assembly.GetExportedTypes()
				from property in type.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly)
				from attribute in property.GetCustomAttributes(false)
				let text = attribute is CategoryAttribute ? ((CategoryAttribute)attribute).Category : attribute is DescriptionAttribute ? ((DescriptionAttribute)attribute).Description : ""
				where text.StartsWith("LC_") || text.StartsWith("LD_")
				select type.Name + "." + property.Name + ": " + text;
			Assert.Empty(keys);
		}
	}
}
