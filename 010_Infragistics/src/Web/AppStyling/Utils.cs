/*
 * Small helpers for the style set tools. One message box puts a question, a blank line and its
 * explanation in one text. Another helper clears a file's read-only flag so that deleting the file
 * can succeed. A lookup loads a role's icon from the images embedded in this assembly.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Infragistics.Web.AppStyling
{
    internal enum CustomMessageBoxButtons
    {
        OK,
        OKCancel,
        YesNo,
        YesNoCancel
    }

    /// <summary>
    /// A message box that shows a question above its explanation.
    /// </summary>
    internal class CustomMessageBox
    {
        internal static DialogResult Show( string title, string question, string text, CustomMessageBoxButtons buttons )
        {
            // Each custom value maps to the MessageBoxButtons value of the same name. Any other
            // value falls back to OK.
            MessageBoxButtons messageBoxButtons = buttons == CustomMessageBoxButtons.YesNoCancel ? MessageBoxButtons.YesNoCancel
                : buttons == CustomMessageBoxButtons.YesNo ? MessageBoxButtons.YesNo
                : buttons == CustomMessageBoxButtons.OKCancel ? MessageBoxButtons.OKCancel : MessageBoxButtons.OK;
            return MessageBox.Show( question + Environment.NewLine + Environment.NewLine + text, title, messageBoxButtons, MessageBoxIcon.Question );
        }
    }

    internal class FileUtility
    {
        internal static void RemoveReadOnlyFromFile( string path )
        {
            FileAttributes attributes = File.GetAttributes( path );
            // Only the read-only bit is removed and the other attributes stay: ReadOnly|Archive
            // becomes Archive.
            if ((attributes & FileAttributes.ReadOnly) != 0)
                File.SetAttributes( path, attributes & ~FileAttributes.ReadOnly );
        }
    }

    internal class Utils
    {
        /// <summary>
        /// The role's icon: an image resource of this assembly named after the role
        /// ("Infragistics.Web.AppStyling.Images.[name].png"), or null when there is none.
        /// </summary>
        internal static Image GetRoleImage( ComponentRoleInfo info, string name )
        {
            // The stream is null when no embedded resource has this name, so null is returned
            // instead of an image.
            Stream stream = typeof( Utils ).Assembly.GetManifestResourceStream( "Infragistics.Web.AppStyling.Images." + name + ".png" );
            return stream == null ? null : Image.FromStream( stream );
        }
    }
}
