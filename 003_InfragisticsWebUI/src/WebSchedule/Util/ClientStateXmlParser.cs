using System;
using System.Web.UI.WebControls;
using System.Xml;
using System.ComponentModel;
using System.Reflection;
using System.Web;

namespace Infragistics.WebUI.WebSchedule.Util
{
	/// <summary>
	/// Used to deserialize a WebControl from an XML Persistence String.
	/// </summary>
	public class ClientStateXmlParser
	{
		#region Methods

		#region ProcessXmlData

		/// <summary>
		/// LoadClientState Method to Process an XmlNode
		/// </summary>
		/// <param name="control"></param>
		/// <param name="node"></param>
		/// <param name="currentObj"></param>
		public static void ProcessXmlData( WebControl control, XmlNode node, object currentObj )
		{
			ProcessXmlData(control, node, currentObj, false);
		}

		/// <summary>
		/// LoadClientState Method to Process an XmlNode
		/// </summary>
		/// <param name="control"></param>
		/// <param name="node"></param>
		/// <param name="currentObj"></param>
		/// <param name="ignoreCase"></param>
		public static void ProcessXmlData( WebControl control, XmlNode node, object currentObj, bool ignoreCase )
		{
			// return if node is null, or currentObj is null
			if ( node == null || currentObj == null )
				return;

			// Create an object v for es and set it to null
			object v = null;
			
			// If currentObj (typeof obj) is actually an array
			if ( currentObj is Array )
			{
				Array objArr = (Array)currentObj;
				foreach ( XmlNode childNode in node.ChildNodes )
				{
					// Only set the value if the node is not null
					if ( childNode != null && childNode.Attributes != null && childNode.Attributes[ "Index" ] != null && childNode.Attributes[ "Value" ] != null )
					{
						// get the index attribute and the value attribute
						int arrayIndex = Convert.ToInt32( childNode.Attributes[ "Index" ].Value );

						// Skip entries whose index lies outside the array
						if ( objArr.Rank != 1 || arrayIndex < objArr.GetLowerBound( 0 ) || arrayIndex > objArr.GetUpperBound( 0 ) )
							continue;

						v = HttpUtility.UrlDecode( childNode.Attributes[ "Value" ].Value );

						// Determine if an object can be converted using the proper type convert call
						// Grab the proper converter
						TypeConverter converter = TypeDescriptor.GetConverter( objArr.GetType().GetElementType() );

						if ( converter != null && converter.CanConvertFrom( typeof( string ) ) )
						{
							// Convert the object from a string to its proper object
							v = converter.ConvertFromInvariantString( (string)v );
						}

						objArr.SetValue( v, arrayIndex );
					}
				}
			}
			else
			{
				//====================Attributes=====================//
				// For every Attribute in the node, set its corrssponding property in current object
				foreach ( XmlAttribute xmlAttr in node.Attributes )
				{
					PropertyDescriptor prop = TypeDescriptor.GetProperties( currentObj ).Find( xmlAttr.Name, ignoreCase );

					// Ensure that prop is not null, signifying whether Attribute exists in the object model
					// and that the prop type can be converted from a string since the attribute is stored as a string
					if ( prop != null )
					{
						v = HttpUtility.UrlDecode( xmlAttr.Value );

						// If the string can be converted from the string from the xmlAttr object type
						if ( prop.Converter.CanConvertFrom( typeof( string ) ) || prop.PropertyType == typeof( object ) )
						{
							if ( prop.PropertyType != typeof( object ) )
							{
								// Convert the object from a string to its proper object
								v = prop.Converter.ConvertFromInvariantString( (string)v );
							}							

							// determine whether this property or event is linked to an event
							// that must be fired for extra processing
							LinkedEventAttribute linkAttr = (LinkedEventAttribute)prop.Attributes[ typeof( LinkedEventAttribute ) ];
							bool fired = false;

							if ( linkAttr != null )
							{
								MethodInfo mi = control.GetType().GetMethod( linkAttr.EventName );
								fired = (bool)mi.Invoke( control, new object[]{ v } ); 
							}

							// Only set the value if it hasn't been set with a custom event.
							// We want the event to take control of the value set.
							if ( !fired )
							{
								// Set the value of the currentObj to the xml value
								prop.SetValue( currentObj, v );
							}
						}
					}
				}

				//======================Nodes=========================//
				// For every ChildNode, Get its corresponding property in the current pobject
				foreach ( XmlNode childNode in node.ChildNodes )
				{
					PropertyDescriptor prop = TypeDescriptor.GetProperties( currentObj ).Find( childNode.Name, ignoreCase );

					if ( prop != null )
					{
						// Obtain the value of the property in current object
						object newObj = prop.GetValue( currentObj );

						// -Recursively call ProcessXmlData with that child node, and the propoject object
						ProcessXmlData( control, childNode, newObj, ignoreCase );
					}
				}
			}
		}
		#endregion //ProcessXmlData

		#endregion //Methods
	}

	#region LinkedEventAttribute

	/// <summary>
	/// Used by the control to specify attributes to be associated with a property for extended XMLParsing
	/// </summary>
	[AttributeUsage( AttributeTargets.Property, Inherited = false, AllowMultiple = true )]
	internal sealed class LinkedEventAttribute : Attribute
	{
		#region Member Vars
		internal string eventName;
		#endregion //Member Vars

		#region Constructor
		internal LinkedEventAttribute( string eventName )
		{
			this.eventName = eventName;
		}
		#endregion //Constructor

		#region Properties

		#region EventName Property
		/// <summary>
		/// Gets the assoiated EventName beloinging to the event
		/// </summary>
		internal string EventName
		{
			get
			{
				return this.eventName;
			}
		}
		#endregion //EventName PRoperty
		#endregion //Properties
	}
	#endregion //LinkedEventAttribute
}
