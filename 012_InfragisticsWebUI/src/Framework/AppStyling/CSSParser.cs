#region Infragistics Source Cleanup (Region)

using System;
using System.ComponentModel;
using System.IO;
using System.Text;
using Infragistics.Web.UI.Framework.AppStyling;

namespace Infragistics.Web.UI.Framework.AppStyling
{
	#region CSSParser Class

	/// <summary>
	/// This class will parse the css file and add each 
	/// name/value pair to a collection that can be managed.
	/// </summary>
	public class CSSParser
	{
		/// <summary>
		/// Thrown when a style sheet cannot be parsed; ResetStyleSheetFileName tells the catcher
		/// whether the style sheet file name should be cleared.
		/// </summary>
		public class CannotParseCssException : System.Exception
		{
			bool resetProperty = false;

			internal CannotParseCssException(string errorMessage, System.Exception innerException, bool resetStyleSheetFileName) : base(errorMessage, innerException)
			{
				resetProperty = resetStyleSheetFileName;
			}

			public bool ResetStyleSheetFileName
			{
				get { return resetProperty; }
			}
		}

		private ParsedStyleCollection _ParsedItems = new ParsedStyleCollection();

		/// <summary>
		/// Constructor
		/// </summary>
		public CSSParser()
		{

		}


		/// <summary>
		/// Initializes the parser by breaking up the css string into the ParsedStyleCollection.
		/// </summary>
		/// <param name="stylesString"></param>
		public void Initialize( string stylesString )
		{
			// Items parsed in this call are inserted at this fixed index, so they sit after
			// anything loaded by earlier calls.
			int baseIndex = _ParsedItems.Count;

			StringBuilder sb = new StringBuilder(stylesString);

			// first get rid of all characters < ' ', since this can cause problems for comparisons later on
			int position = sb.Length;
			// Runs from the end so that removing a character does not shift the positions still to
			// be visited.
			while (position-- > 0) {
				if (sb[position] < ' ') {
					sb.Remove(position, 1);
				}
			}

			// look from the end of the string backwards for '}'. This delimits the end of a selector
			position = sb.Length;
			int end = position;
			// The sheet is scanned backwards, one rule per outer pass; end and position move
			// toward the front of the string.
			while (end > 2) {
				bool ready = false;

				// loop back until you see a '}'
				while ((sb[position = position - 1]) != '}') {
					// if '}' hasn't been found before we get close to the front of the string, assume we done
					if (position < 3)
						return;
				}

				// Starts just before the '}' and walks back to the '{' that opens the same rule
				// body.
				end = position - 1;

				// loop back looking for the opening brace '{'
				while (!ready) {
					char c = sb[end];
					if (c == '{')
						break;

					// Reaching another '}' first means an empty or malformed body. Setting ready
					// skips the selector scan and the add for this rule.
					ready = (c == '}');

					// end before we start???
					if ((--end) < 2)
						return;
				}

				// preliminarily delimit the selector
				int start = end - 1;
				// Leading whitespace (just before '{') is skipped. The first whitespace after
				// selector text ends the name.
				bool parsingWhiteSpace = true;

				// move backwards again looking for the class name or selector
				while (!ready) {
					char c = sb[start];
					// A '.' stops the scan, so the name is the class name without its dot, e.g.
					// ".ig_Button {" gives "ig_Button".
					if (c == '.') {
						break;
					}
					else if (Char.IsWhiteSpace(c) || c == ' ') {
						if (!parsingWhiteSpace)
							ready = true;
					}
					else {
						parsingWhiteSpace = false;
						// Any character other than a letter, digit or '_' also ends the scan, and
						// that rule is then dropped.
						ready = !Char.IsLetterOrDigit(c) && c != '_';
					}

					// start before we began?
					if ((--start) < 0)
						return;
				}

				if (!ready) {
					// For "a.x{color:red}" the name is "x" and the value is "{color:red}"; the
					// value keeps its braces.
					String name = sb.ToString(start + 1, end - start - 1).Trim();
					String value = sb.ToString(end + 1, position - end - 1).Trim();
					// A value longer than 2 characters means the braces enclose something, so "{}"
					// is skipped.
					if ((name.Length > 0) && (value.Length > 2)) {
						// note that the items are added in order to take advantage of how css
						// search should proceed (from bottom to top except in the case of transparent).
						// When finally constructing the css for the page that requirement is 
						// met so that all css is ready to come out in order for the page.
						_ParsedItems.Insert(baseIndex, new ParsedStyle(name, value));
					}
				}
			}
		}

		/// <summary>
		/// Read errors are swallowed and leave the collection unchanged. Content under 5 characters
		/// is ignored.
		/// </summary>
		public void LoadStyleFile( string cssStyleSheetName )
		{
			string content = null;
			try {
				StreamReader file = new StreamReader(cssStyleSheetName);
				content = file.ReadToEnd();
				file.Close();
			}
			catch( Exception ex ) {
				_ = ex.Message; // no-op for debug
			}

			if (content == null || content.Length < 5)
				return;

			Initialize(content);
		}

		private string LoadFromUrl( string cssStyleSheetName )
		{
			string content = string.Empty;
            try
            {
                System.Net.WebClient wc = new System.Net.WebClient();
                wc.Credentials = System.Net.CredentialCache.DefaultCredentials;
                Stream file = null;
				if (!cssStyleSheetName.StartsWith("http://") && !cssStyleSheetName.StartsWith("https://")) {
					if (!cssStyleSheetName.StartsWith("/"))
						cssStyleSheetName = "/" + cssStyleSheetName;
					cssStyleSheetName = "http://localhost" + cssStyleSheetName;
				}
				try {
					file = wc.OpenRead(cssStyleSheetName);
				}
				catch (Exception ex) {
					_ = ex.Message; // no-op for debug
				}
				// An open failure returns the empty string, which the caller then ignores because
				// it is under 5 characters.
				if (file == null) {
					wc.Dispose();
					return content;
				}

				StreamReader reader = new StreamReader( file );
				try {
					content = reader.ReadToEnd();
				}
				finally {
					reader.Close();
					file.Close();
					wc.Dispose();
				}
                return content;
            }
            catch( Exception ex )
            {
				_ = ex.Message; // no-op for debug
            }
            return content;
		}

		/// <summary>
		/// This loads a css file.
		/// </summary>
		/// <remarks>First it tries to open a file as if it was a local file, and if it can't then it tries to open the file to download using a Uri</remarks>
		/// <param name="site"></param>
		/// <param name="cssStyleSheetName"></param>
		public void LoadStyleFile( ISite site, string cssStyleSheetName )
		{
            string content = null;
            // The check is case-sensitive, so "HTTP:" is read as a local file first and then falls
            // back to the URL load.
            if (cssStyleSheetName.StartsWith("http:"))
            {
                content = LoadFromUrl( cssStyleSheetName );
            }
            else
            {

                StreamReader file = null;
                try
                {
                    // If the local read fails for any reason, the same name is tried as a URL.
                    file = new StreamReader(cssStyleSheetName);
                    content = file.ReadToEnd();
                    file.Close();
                }
			    catch( Exception ex )
			    {
				    _ = ex.Message; // no-op for debug
                    content = LoadFromUrl(cssStyleSheetName);
			    }
            }
            // Null or very short content is ignored, so failed loads never throw.
            if (content == null || content.Length < 5)
				return;

			Initialize(content);
		}

		/// <summary>
		/// Returns a collection of all of the styles parsed.
		/// </summary>
		public ParsedStyleCollection ParsedItems
		{
			get 
			{ 
				return this._ParsedItems; 
			}
		}

		public override string ToString()
		{
			return _ParsedItems.ToString();
		}
	}
	#endregion
}
#endregion Infragistics Source Cleanup (Region)
