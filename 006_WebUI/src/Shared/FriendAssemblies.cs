using System.Runtime.CompilerServices;

// The framework assembly (part 012) builds on this assembly's app styling manager: it creates one
// and initializes it (StyleBot, CssBuilder), which the manager keeps internal.
[assembly: InternalsVisibleTo("Web.UI")]
