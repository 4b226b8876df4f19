/*
 * Lazily creates one shared resource manager for the assembly's string table and looks up named
 * strings in it, optionally for a given culture and optionally formatted with arguments; every
 * GetString overload ends in the four-argument form.
 */
using System.Globalization;
using System.Resources;

namespace Infragistics.WebUI.WebDataInput
{

    internal sealed class SR
    {
        private static SR loader;
		ResourceManager resources;
        private SR()
        {
			resources = new ResourceManager( "Infragistics.WebUI.WebDataInput.Strings", this.GetType().Assembly);
        }

        private static SR GetLoader()
        {
            // Double-checked lock on the type: the inner test stops two threads from both creating
            // the loader.
            if (loader == null) 
			{
				System.Type lockType = typeof(SR);
				System.Threading.Monitor.Enter(lockType);
				try 
				{
					if (loader == null) 
					{
						loader = new SR();
					}
				}
				finally 
				{
					System.Threading.Monitor.Exit(lockType);
				}
			}
			return loader;
        }

		public static string GetString( string name)
		{
			return GetString( null, name, null );
		}
		public static string GetString( string name, params object[] args) => GetString( null, name, args );
		public static string GetString( CultureInfo culture, string name) => GetString( culture, name, null );

		public static string GetString( CultureInfo culture, string name, params object[] args)
		{
			SR sys = GetLoader();
			if( sys == null ) return null;		
		
			string res = sys.resources.GetString( name, culture );		
			
			// Formats only when arguments are given; a missing resource returns null unformatted.
			if( res != null && args != null && args.Length > 0 ) 
				res = string.Format( res, args );

			return res;
		}

    }
}
