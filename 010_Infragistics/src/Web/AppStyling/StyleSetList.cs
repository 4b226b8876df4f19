/*
 * Shows the style sets of a library in a list box that fills the control, and tells listeners when
 * the chosen set changes. A selection can come from the user clicking or from code through the
 * SelectedStyleSet setter. Both paths end in CommitSelection, which raises
 * StyleSetSelectionCommitted only when the chosen name differs from the last one it announced.
 * RefreshList lists nothing until ApplicationStyleLibrary is set, and DeleteStyleSet needs
 * AppStylistSupport to be set.
 */
using System;
using System.Windows.Forms;

namespace Infragistics.Web.AppStyling
{
    internal delegate void StyleSetSelectionCommittedEventHandler( object sender, StyleSetEventArgs e );

    internal class StyleSetEventArgs : EventArgs
    {
        private StyleSetSettings styleSet;

        internal StyleSetEventArgs( StyleSetSettings styleSet )
        {
            this.styleSet = styleSet;
        }

        internal StyleSetSettings StyleSet
        {
            get { return this.styleSet; }
        }
    }

    /// <summary>
    /// Lists the style sets of a library; choosing one, by the user or by code, raises
    /// StyleSetSelectionCommitted.
    /// </summary>
    internal class StyleSetList : UserControl
    {
        private ListBox listBox = new ListBox();
        private AppStylistSupport appStylistSupport;
        private ApplicationStyleLibrary applicationStyleLibrary;
        /// <summary>
        /// Name of the set last announced through StyleSetSelectionCommitted, or null when none
        /// was. Sets are compared by name because each refresh fills the list with new
        /// StyleSetSettings objects.
        /// </summary>
        private string committedName;

        internal event StyleSetSelectionCommittedEventHandler StyleSetSelectionCommitted;

        internal StyleSetList()
        {
            this.listBox.Dock = DockStyle.Fill;
            this.listBox.IntegralHeight = false;
            this.listBox.SelectedIndexChanged += new EventHandler( this.listBox_SelectedIndexChanged );
            this.Controls.Add( this.listBox );
        }

        internal AppStylistSupport AppStylistSupport
        {
            get { return this.appStylistSupport; }
            set { this.appStylistSupport = value; }
        }

        internal ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get { return this.applicationStyleLibrary; }
            set { this.applicationStyleLibrary = value; }
        }

        internal StyleSetSettings SelectedStyleSet
        {
            get { return this.listBox.SelectedItem as StyleSetSettings; }
            set
            {
                // Stays -1 when value is null or no listed set has its name, which clears the
                // selection.
                int index = -1;
                for (int i = 0; value != null && i < this.listBox.Items.Count; i++)
                {
                    if (((StyleSetSettings)this.listBox.Items[i]).Name == value.Name)
                    {
                        // The given object takes the place of the listed one of the same name.
                        this.listBox.Items[i] = value;
                        index = i;
                    }
                }
                // CommitSelection is also called directly because setting an unchanged index
                // raises no SelectedIndexChanged. The name check keeps a second call from raising
                // the event twice.
                this.listBox.SelectedIndex = index;
                this.CommitSelection();
            }
        }

        /// <summary>
        /// Reads the sets of the library again, keeping the selected set when it is still there.
        /// </summary>
        internal void RefreshList()
        {
            // Kept before Clear, since clearing the items loses the selection. Setting it back
            // later finds the set again by name among the newly read objects.
            StyleSetSettings selected = this.SelectedStyleSet;
            this.listBox.BeginUpdate();
            try
            {
                this.listBox.Items.Clear();
                if (this.applicationStyleLibrary != null)
                    this.listBox.Items.AddRange( this.applicationStyleLibrary.GetStyleSets() );
            }
            finally
            {
                this.listBox.EndUpdate();
            }
            this.SelectedStyleSet = selected;
        }

        /// <summary>
        /// Selects the first set when none is selected.
        /// </summary>
        internal void VerifyHasSelectedStyleSet()
        {
            if (this.SelectedStyleSet == null && this.listBox.Items.Count > 0)
                this.SelectedStyleSet = (StyleSetSettings)this.listBox.Items[0];
        }

        /// <summary>
        /// Deletes the selected set and selects another.
        /// </summary>
        internal void DeleteStyleSet()
        {
            StyleSetSettings selected = this.SelectedStyleSet;
            if (selected == null)
                return;

            // The refreshed list no longer holds the deleted set, so nothing is selected.
            // VerifyHasSelectedStyleSet then picks the first set that is left, if there is one.
            this.appStylistSupport.DeleteStyleSet( selected );
            this.RefreshList();
            this.VerifyHasSelectedStyleSet();
        }

        private void listBox_SelectedIndexChanged( object sender, EventArgs e )
        {
            this.CommitSelection();
        }

        private void CommitSelection()
        {
            StyleSetSettings selected = this.SelectedStyleSet;
            string name = selected == null ? null : selected.Name;
            // Example: a refresh that reselects "StyleSet1" while "StyleSet1" was already
            // announced returns here, so no event is raised.
            if (name == this.committedName)
                return;

            this.committedName = name;
            if (this.StyleSetSelectionCommitted != null)
                this.StyleSetSelectionCommitted( this, new StyleSetEventArgs( selected ) );
        }
    }
}
