using System;
using System.IO;
using System.Windows.Forms;

namespace Infragistics.Web.AppStyling
{
    /// <summary>
    /// What the style set manager works on: the library, the window that owns the dialog, the
    /// chosen style set, and the changes made to the sets.
    /// </summary>
    internal class AppStylistSupport
    {
        private ApplicationStyleLibrary applicationStyleLibrary;
        private IWin32Window owningWindow;
        private StyleSetSettings selectedStyleSet;
        private bool isDirty;

        internal AppStylistSupport( ApplicationStyleLibrary applicationStyleLibrary, IWin32Window owningWindow )
        {
            this.applicationStyleLibrary = applicationStyleLibrary;
            this.owningWindow = owningWindow;
        }

        internal ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get { return this.applicationStyleLibrary; }
        }

        internal IWin32Window OwningWindow
        {
            get { return this.owningWindow; }
        }

        internal StyleSetSettings SelectedStyleSet
        {
            get { return this.selectedStyleSet; }
            set { this.selectedStyleSet = value; }
        }

        internal bool IsDirty
        {
            get { return this.isDirty; }
        }

        internal void SetIsDirty( bool isDirty )
        {
            this.isDirty = isDirty;
        }

        /// <summary>
        /// Creates the folder of a new style set named "StyleSet" and the first free number.
        /// </summary>
        internal StyleSetSettings NewStyleSet()
        {
            string root = this.ApplicationStyleLibrary.ActualLocationResolved;
            int number = 1;
            while (Directory.Exists( Path.Combine( root, "StyleSet" + number ) ))
                number++;

            StyleSetSettings styleSet = new StyleSetSettings( this.ApplicationStyleLibrary, "StyleSet" + number );
            Directory.CreateDirectory( styleSet.FolderPath );
            this.SetIsDirty( true );
            return styleSet;
        }

        /// <summary>
        /// Renames the set and its folder. Fails for an empty name, a name that is no valid
        /// folder name, or the name of another set.
        /// </summary>
        internal bool RenameStyleSet( StyleSetSettings styleSet, string newName )
        {
            newName = newName == null ? string.Empty : newName.Trim();
            if (newName.Length == 0 || newName.IndexOfAny( Path.GetInvalidFileNameChars() ) >= 0 || newName == "." || newName == "..")
                return false;

            foreach (StyleSetSettings other in this.ApplicationStyleLibrary.GetStyleSets())
            {
                if (string.Equals( other.Name, newName, StringComparison.OrdinalIgnoreCase )
                    && !string.Equals( other.Name, styleSet.Name, StringComparison.OrdinalIgnoreCase ))
                    return false;
            }

            try
            {
                styleSet.Rename( newName );
            }
            catch (IOException)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Deletes the set's folder with its files.
        /// </summary>
        internal void DeleteStyleSet( StyleSetSettings styleSet )
        {
            if (Directory.Exists( styleSet.FolderPath ))
            {
                foreach (string file in Directory.GetFiles( styleSet.FolderPath, "*", SearchOption.AllDirectories ))
                    FileUtility.RemoveReadOnlyFromFile( file );
                Directory.Delete( styleSet.FolderPath, true );
            }
            if (this.selectedStyleSet != null && this.selectedStyleSet.Name == styleSet.Name)
                this.selectedStyleSet = null;
            this.SetIsDirty( true );
        }
    }
}
