using System;
using System.Collections;
using System.IO;

using Infragistics.Web.AppStyling.CSS;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.AppStyling
{
    /// <summary>
    /// A folder of style sets: each sub-folder is one style set holding a CSS file per component
    /// role and an "images" folder. The roles that a set may style are listed in ComponentRoles.
    /// </summary>
    internal class ApplicationStyleLibrary
    {
        private string actualLocation;
        private ArrayList componentRoles = new ArrayList();

        internal ApplicationStyleLibrary( string actualLocation )
        {
            this.actualLocation = actualLocation;
        }

        /// <summary>
        /// The location as it was given.
        /// </summary>
        internal string ActualLocation
        {
            get { return this.actualLocation; }
        }

        /// <summary>
        /// The location as a full file system path.
        /// </summary>
        internal string ActualLocationResolved
        {
            get { return Path.GetFullPath( this.actualLocation ); }
        }

        internal ArrayList ComponentRoles
        {
            get { return this.componentRoles; }
        }

        /// <summary>
        /// The style sets found in the library folder, by name.
        /// </summary>
        internal StyleSetSettings[] GetStyleSets()
        {
            if (Directory.Exists( this.ActualLocationResolved ) == false)
                return new StyleSetSettings[0];

            string[] folders = Directory.GetDirectories( this.ActualLocationResolved );
            Array.Sort( folders, StringComparer.OrdinalIgnoreCase );
            StyleSetSettings[] sets = new StyleSetSettings[folders.Length];
            for (int i = 0; i < folders.Length; i++)
                sets[i] = new StyleSetSettings( this, Path.GetFileName( folders[i] ) );
            return sets;
        }
    }

    /// <summary>
    /// One style set of a library: its folder and the role CSS files in it.
    /// </summary>
    internal class StyleSetSettings
    {
        private ApplicationStyleLibrary library;
        private string name;
        private ArrayList roleStyles;

        internal StyleSetSettings( ApplicationStyleLibrary library, string name )
        {
            this.library = library;
            this.name = name;
        }

        public string Name
        {
            get { return this.name; }
        }

        internal string FolderPath
        {
            get { return Path.Combine( this.library.ActualLocationResolved, this.name ); }
        }

        /// <summary>
        /// The CSS files of the set, read from its folder on first use.
        /// </summary>
        internal ArrayList RoleStyles
        {
            get
            {
                if (this.roleStyles == null)
                {
                    this.roleStyles = new ArrayList();
                    if (Directory.Exists( this.FolderPath ))
                    {
                        foreach (string file in Directory.GetFiles( this.FolderPath, "*.css" ))
                            this.roleStyles.Add( new StyleFile( file ) );
                    }
                }
                return this.roleStyles;
            }
        }

        /// <summary>
        /// Writes the role's CSS file, with an empty class for each of the role's class names, and
        /// adds it to RoleStyles. The set's name takes the place of the catalog's place holder, as
        /// the controls name their classes; the Default set adds no name.
        /// </summary>
        internal StyleFile CreateAddStyleFile( StyleInfoHelper styleInfoHelper )
        {
            Directory.CreateDirectory( this.FolderPath );
            string path = Path.Combine( this.FolderPath, styleInfoHelper.CssFileName );
            string setName = string.Equals( this.name, "Default", StringComparison.OrdinalIgnoreCase ) ? string.Empty : this.name;
            string[] classNames = Array.ConvertAll( styleInfoHelper.ClassNames,
                className => className.Replace( StyleInfoCatalog.SelectorStyleSetNamePlaceHolder, setName ) );
            File.WriteAllText( path, new StyleSheet( classNames ).ToString() );

            StyleFile styleFile = new StyleFile( path );
            this.RoleStyles.Add( styleFile );
            return styleFile;
        }

        internal void Rename( string newName )
        {
            string newPath = Path.Combine( this.library.ActualLocationResolved, newName );
            if (Directory.Exists( this.FolderPath ))
                Directory.Move( this.FolderPath, newPath );
            else
                Directory.CreateDirectory( newPath );
            this.name = newName;
            this.roleStyles = null;
        }

        public override string ToString()
        {
            return this.name;
        }
    }

    /// <summary>
    /// A CSS file of a style set.
    /// </summary>
    internal class StyleFile
    {
        private string filePath;

        internal StyleFile( string filePath )
        {
            this.filePath = filePath;
        }

        internal string FileName
        {
            get { return Path.GetFileName( this.filePath ); }
        }

        internal void Delete()
        {
            if (File.Exists( this.filePath ))
            {
                FileUtility.RemoveReadOnlyFromFile( this.filePath );
                File.Delete( this.filePath );
            }
        }
    }

    /// <summary>
    /// The CSS file of a component role and the classes it starts with.
    /// </summary>
    internal class StyleInfoHelper
    {
        private string cssFileName;
        private string[] classNames;

        internal StyleInfoHelper( string cssFileName, string[] classNames )
        {
            this.cssFileName = cssFileName;
            this.classNames = classNames;
        }

        internal string CssFileName
        {
            get { return this.cssFileName; }
        }

        internal string[] ClassNames
        {
            get { return this.classNames; }
        }
    }

    /// <summary>
    /// An image that a component role's style uses, kept in the set's "images" folder.
    /// </summary>
    internal class ImageInfo
    {
        private string fileName;

        internal ImageInfo( string fileName )
        {
            this.fileName = fileName;
        }

        internal string FileName
        {
            get { return this.fileName; }
        }
    }

    /// <summary>
    /// A component role that a style set may style: its CSS file, its images, and whether the
    /// role is styled.
    /// </summary>
    internal class ComponentRoleInfo
    {
        private string name;
        private StyleInfoHelper styleInfoHelper;
        private ArrayList imageInfoList = new ArrayList();
        private bool enabled;

        internal ComponentRoleInfo( string name, StyleInfoHelper styleInfoHelper )
        {
            this.name = name;
            this.styleInfoHelper = styleInfoHelper;
        }

        internal string Name
        {
            get { return this.name; }
        }

        internal StyleInfoHelper StyleInfoHelper
        {
            get { return this.styleInfoHelper; }
        }

        internal ArrayList ImageInfoList
        {
            get { return this.imageInfoList; }
        }

        internal bool Enabled
        {
            get { return this.enabled; }
            set { this.enabled = value; }
        }
    }
}
