/*
 * Holds twelve client-side script handler strings for a button, each kept under its own one-letter
 * key in a StateBag that is only created on first access, and takes part in ASP.NET view-state
 * tracking, saving and loading through IStateManager. Every property getter and setter goes
 * through the lazy ViewState property, so the bag picks up the current tracking flag when it is
 * created. Copy, HasData and IsDataPossible read the private bag field directly, so a store that
 * was never touched counts as holding no data. Reset and ToString build on the same checks.
 */
using System.ComponentModel;
using System.Resources;
using System.Web.UI;
using Infragistics.WebUI.Design;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebControls.Buttons
{
    public class ButtonClientSideEvents : System.Web.UI.IStateManager
    {
        /// <summary>
        /// Set once by TrackViewState and never cleared; a bag created later starts tracking
        /// immediately because the ViewState getter reads this flag.
        /// </summary>
        private bool isTrackingViewState;
        /// <summary>
        /// Stays null until a property is read or written or LoadViewState runs, so SaveViewState
        /// can return null for an untouched instance.
        /// </summary>
        private StateBag viewState;

        public ButtonClientSideEvents()
        {
        }

        /// <summary>
        /// Passing true starts tracking before any bag exists. Values set afterwards are then
        /// marked dirty and included in saved state.
        /// </summary>
        internal ButtonClientSideEvents(bool isTrack)
        {
            if (isTrack)
            {
                ((IStateManager)this).TrackViewState();
            }
        }

        /// <summary>
        /// Unlike the other eleven events, this one declares only "oButton" as its client argument
        /// list.
        /// </summary>
        [Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), DefaultValue(""), LocalizedDescription("LD_ClientSideEvents_Initialize"), ClientSideEventArguments("oButton"), NotifyParentProperty(true)]
        public string Initialize
        {
            get
            {
                // A missing key gives null, which fails the string test, so the getter returns an
                // empty string instead of null. This agrees with DefaultValue("").
                object handler = this.ViewState[InitializeID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                // Writing through ViewState creates the bag on first use. If tracking is on, the
                // entry is marked dirty so it is saved with the page.
                this.ViewState[InitializeID] = value;
            }
        }

        [Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), DefaultValue(""), LocalizedDescription("LD_ClientSideEvents_Blur"), ClientSideEventArguments("oButton, oEvent"), NotifyParentProperty(true)]
        public string Blur
        {
            get
            {
                object handler = this.ViewState[BlurID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[BlurID] = value;
            }
        }

        [LocalizedDescription("LD_ClientSideEvents_Click"), ClientSideEventArguments("oButton, oEvent"), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), NotifyParentProperty(true)]
        public string Click
        {
            get
            {
                object handler = this.ViewState[ClickID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[ClickID] = value;
            }
        }

        [NotifyParentProperty(true), DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("oButton, oEvent"), LocalizedDescription("LD_ClientSideEvents_Focus")]
        public string Focus
        {
            get
            {
                object handler = this.ViewState[FocusID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[FocusID] = value;
            }
        }

        [NotifyParentProperty(true), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), DefaultValue(""), LocalizedDescription("LD_ClientSideEvents_KeyDown"), ClientSideEventArguments("oButton, oEvent")]
        public string KeyDown
        {
            get
            {
                object handler = this.ViewState[KeyDownID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[KeyDownID] = value;
            }
        }

        [DefaultValue(""), ClientSideEventArguments("oButton, oEvent"), LocalizedDescription("LD_ClientSideEvents_KeyUp"), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), NotifyParentProperty(true)]
        public string KeyUp
        {
            get
            {
                object handler = this.ViewState[KeyUpID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[KeyUpID] = value;
            }
        }

        [LocalizedDescription("LD_ClientSideEvents_MouseDown"), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), DefaultValue(""), ClientSideEventArguments("oButton, oEvent"), NotifyParentProperty(true)]
        public string MouseDown
        {
            get
            {
                object handler = this.ViewState[MouseDownID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[MouseDownID] = value;
            }
        }

        [Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("oButton, oEvent"), NotifyParentProperty(true), DefaultValue(""), LocalizedDescription("LD_ClientSideEvents_MouseMove")]
        public string MouseMove
        {
            get
            {
                object handler = this.ViewState[MouseMoveID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[MouseMoveID] = value;
            }
        }

        [DefaultValue(""), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), NotifyParentProperty(true), ClientSideEventArguments("oButton, oEvent"), LocalizedDescription("LD_ClientSideEvents_MouseOut")]
        public string MouseOut
        {
            get
            {
                object handler = this.ViewState[MouseOutID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[MouseOutID] = value;
            }
        }

        [NotifyParentProperty(true), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), LocalizedDescription("LD_ClientSideEvents_MouseOver"), ClientSideEventArguments("oButton, oEvent"), DefaultValue("")]
        public string MouseOver
        {
            get
            {
                object handler = this.ViewState[MouseOverID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[MouseOverID] = value;
            }
        }

        [LocalizedDescription("LD_ClientSideEvents_MouseUp"), NotifyParentProperty(true), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor)), ClientSideEventArguments("oButton, oEvent"), DefaultValue("")]
        public string MouseUp
        {
            get
            {
                object handler = this.ViewState[MouseUpID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[MouseUpID] = value;
            }
        }

        [ClientSideEventArguments("oButton, oEvent"), LocalizedDescription("LD_ClientSideEvents_Paint"), DefaultValue(""), NotifyParentProperty(true), Editor(ClientSideEventEditor, typeof(System.Drawing.Design.UITypeEditor))]
        public string Paint
        {
            get
            {
                object handler = this.ViewState[PaintID];
                if (handler is string)
                {
                    return (string)handler;
                }
                return string.Empty;
            }
            set
            {
                this.ViewState[PaintID] = value;
            }
        }

        /// <summary>
        /// The bag is created with ignoreCase false, so the one-letter keys are matched
        /// case-sensitively. Reading any event property creates an empty bag, but its Count stays
        /// 0, so IsDataPossible still reports nothing stored.
        /// </summary>
        internal System.Web.UI.StateBag ViewState
        {
            get
            {
                if (this.viewState == null)
                {
                    this.viewState = new StateBag(false);
                    // This forwards a tracking flag that was set before the bag existed, for
                    // example by the internal constructor with true.
                    if (this.isTrackingViewState)
                    {
                        ((IStateManager)this.viewState).TrackViewState();
                    }
                }
                return this.viewState;
            }
        }

        bool System.Web.UI.IStateManager.IsTrackingViewState
        {
            get
            {
                return this.isTrackingViewState;
            }
        }

        /// <summary>
        /// This goes through the ViewState property rather than the field, so loading into a fresh
        /// instance creates the bag first.
        /// </summary>
        void System.Web.UI.IStateManager.LoadViewState(object savedState)
        {
            ((IStateManager)this.ViewState).LoadViewState(savedState);
        }

        object System.Web.UI.IStateManager.SaveViewState()
        {
            // With no bag, nothing was ever set or loaded, so null is returned and no empty state
            // is stored.
            if (this.viewState != null)
            {
                return ((IStateManager)this.viewState).SaveViewState();
            }
            return null;
        }

        void System.Web.UI.IStateManager.TrackViewState()
        {
            // The guard makes repeated calls harmless. The bag is told to track only if it already
            // exists; otherwise the getter does this when it creates the bag.
            if (!this.isTrackingViewState)
            {
                this.isTrackingViewState = true;
                if (this.viewState != null)
                {
                    ((IStateManager)this.viewState).TrackViewState();
                }
            }
        }

        public void Copy(ButtonClientSideEvents evts)
        {
            // A null source, or one whose bag is missing or empty, leaves this instance unchanged.
            // It does not clear values already set here.
            if (IsDataPossible(evts))
            {
                // All twelve properties are assigned, including empty ones. A source holding only
                // Click therefore gives this instance twelve bag entries, eleven of them empty
                // strings.
                this.Initialize = evts.Initialize;
                this.Click = evts.Click;
                this.KeyUp = evts.KeyUp;
                this.KeyDown = evts.KeyDown;
                this.Blur = evts.Blur;
                this.Focus = evts.Focus;
                this.MouseDown = evts.MouseDown;
                this.MouseMove = evts.MouseMove;
                this.MouseOut = evts.MouseOut;
                this.MouseUp = evts.MouseUp;
                this.MouseOver = evts.MouseOver;
                this.Paint = evts.Paint;
            }
        }

        internal bool HasData()
        {
            // Both conditions are needed: IsDataPossible rejects an absent or empty bag, and the
            // length tests reject a bag whose entries are all empty strings. For example, after
            // Copy from a source with only Click set, the count is 12 and Click is non-empty, so
            // the result is true. If every handler were "", the count would still be 12 but the
            // result would be false.
            return (IsDataPossible(this) && ((((((this.Initialize.Length > 0) || (this.Click.Length > 0)) || ((this.Blur.Length > 0) || (this.Focus.Length > 0))) || (((this.KeyDown.Length > 0) || (this.KeyUp.Length > 0)) || (((this.MouseDown.Length > 0) || (this.MouseMove.Length > 0)) || (this.MouseOut.Length > 0)))) || (this.MouseUp.Length > 0)) || ((this.MouseOver.Length > 0) || (this.Paint.Length > 0))));
        }

        internal static bool IsDataPossible(ButtonClientSideEvents evts)
        {
            // This reads the private field, not the ViewState property, so checking never creates
            // a bag as a side effect.
            return ((evts != null) && ((evts.viewState != null) && (evts.viewState.Count > 0)));
        }

        public void Reset()
        {
            // Clearing leaves the tracking flag as it is. Count drops to 0, so HasData and
            // IsDataPossible return false until a value is set again.
            if (this.viewState != null)
            {
                this.viewState.Clear();
            }
        }

        public override string ToString()
        {
            string str = string.Empty;
            // With no handler text, the result is an empty string rather than the resource text.
            if (this.HasData())
            {
                try
                {
                    // If the resource cannot be found, the exception is swallowed and an empty
                    // string is returned, so ToString does not throw for a missing resource entry.
                    str = SR.GetString("Button_ToString_HasData");
                }
                catch (MissingManifestResourceException)
                {
                }
            }
            return str;
        }

        /// <summary>
        /// These one-letter strings are the bag keys under which each handler is saved and loaded.
        /// Each property must keep a distinct key, and changing one stops previously saved state
        /// from loading into that property.
        /// </summary>
        private const string ClickID = "B";
        private const string BlurID = "F";
        private const string FocusID = "H";
        private const string InitializeID = "A";
        private const string KeyDownID = "D";
        private const string KeyUpID = "E";
        /// <summary>
        /// This is the type name handed to each property's Editor attribute for design-time editing
        /// of the handler text.
        /// </summary>
        private const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Pelvalio.WebUI.Design.v8.1, Version=8.1.20081.2013, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
        private const string MouseDownID = "G";
        private const string MouseMoveID = "L";
        private const string MouseOutID = "M";
        private const string MouseOverID = "N";
        private const string MouseUpID = "K";
        private const string PaintID = "C";
    }
}
