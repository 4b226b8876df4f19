using System;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework.AppStyling;

[assembly: InternalsVisibleTo("CSharp.Tests")]

namespace Infragistics.Web.AppStyling
{
    /// <summary>
    /// The start of the style set manager: the style library named on the command line, else the
    /// default one of the settings, with a component role for the shared styles and for each
    /// control that the app stylist previews.
    /// </summary>
    internal class StyleSetManager
    {
        [STAThread]
        private static int Main( string[] args )
        {
            ConfigSettings settings = new ConfigSettings();
            settings.Load();

            string libraryPath = args.Length > 0 ? args[0] : settings.DefaultStyleLibraryPath;
            if (libraryPath == null || libraryPath.Length == 0)
            {
                Console.Error.WriteLine( SR.GetString( "StyleSetManager_NoStyleLibrary" ) );
                return 1;
            }

            CreateDialog( libraryPath, settings.DefaultStyleSet ).ShowDialog( false );
            return 0;
        }

        /// <summary>
        /// The dialog on the library, opening on the named style set.
        /// </summary>
        internal static StyleSetManagerDialog CreateDialog( string libraryPath, string styleSetName )
        {
            ApplicationStyleLibrary library = new ApplicationStyleLibrary( libraryPath );
            AppStylistSupport appStylistSupport = new AppStylistSupport( library, null );
            foreach (StyleSetSettings styleSet in library.GetStyleSets())
            {
                if (styleSet.Name == styleSetName)
                    appStylistSupport.SelectedStyleSet = styleSet;
            }

            ISupportAppStylist[] providers = { new Infragistics.Web.AppStylist.WebDataGrid(),
                new Infragistics.Web.AppStylist.Preview.WebDataTree(), new Infragistics.Web.AppStylist.Preview.WebSlider() };
            library.ComponentRoles.Add( CreateRole( StyleInfoCatalog.GetAppStyleInfo( StyleInfoNames.Shared ), new string[0] ) );
            foreach (ISupportAppStylist provider in providers)
                library.ComponentRoles.Add( CreateRole( provider.StyleInfo, provider.EmbeddedBGImageNames ) );

            return new StyleSetManagerDialog( appStylistSupport );
        }

        /// <summary>
        /// A role whose classes are the style info's prefix, the style set's name (as a place
        /// holder) and each of its role names, as the controls name them on a page.
        /// </summary>
        private static ComponentRoleInfo CreateRole( AppStyleInfo styleInfo, string[] imageNames )
        {
            RoleInfo[] roles = styleInfo.RoleInfo();
            string[] classNames = new string[roles.Length];
            for (int i = 0; i < roles.Length; i++)
                classNames[i] = "." + styleInfo.CssPrefix + StyleInfoCatalog.SelectorStyleSetNamePlaceHolder + roles[i].RoleName;

            ComponentRoleInfo role = new ComponentRoleInfo( styleInfo.StyleInfoName, new StyleInfoHelper( styleInfo.CssFileName, classNames ) );
            foreach (string imageName in imageNames)
                role.ImageInfoList.Add( new ImageInfo( imageName ) );
            return role;
        }
    }
}
