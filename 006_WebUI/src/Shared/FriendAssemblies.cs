using System.Runtime.CompilerServices;

// The framework assembly builds on this assembly's app styling manager: it creates one
// and initializes it (StyleBot, CssBuilder), which the manager keeps internal.
[assembly: InternalsVisibleTo("Web.UI")]

// The combo and the data-input controls derive their renderers from
// RendererBase and write through its internal helpers.
[assembly: InternalsVisibleTo("WebUI.WebCombo")]
[assembly: InternalsVisibleTo("WebUI.WebDataInput")]

// The tests drive the renderer's helpers through the combo's renderer.
[assembly: InternalsVisibleTo("CSharp.Tests")]
