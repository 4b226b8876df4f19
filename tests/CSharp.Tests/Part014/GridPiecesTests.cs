/*
 * Tests two grid parts through ASP.NET view state, then the serving of an unset grid image.
 * Client-side handler strings and image URLs are saved from a tracking instance and loaded into a
 * fresh one, then copied or cloned, and image names are checked as resolved against a directory.
 * The last test copies the test and grid assemblies into the bin folder of a temporary application
 * and creates that application's host in its own app domain. That host resolves an unset image and
 * fetches the resulting WebResource URL.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Web.Hosting;
using System.Web.UI;
using Infragistics.WebUI.UltraWebGrid;
using Xunit;

namespace CSharp.Tests.Part014
{
	public class GridPiecesTests
	{
		[Fact]
		public void EveryHandlerSurvivesARoundTripAndCopyFrom()
		{
			// Handlers are found by reflection as the string-typed properties; pinning the count
			// at 70 makes an added or dropped handler fail here rather than slip past the loops.
			PropertyInfo[] names = typeof(ClientSideEvents).GetProperties().Where(p => p.PropertyType == typeof(string)).ToArray();
			Assert.Equal(70, names.Length);
			var events = new ClientSideEvents();
			((IStateManager)events).TrackViewState();
			foreach (PropertyInfo name in names)
				name.SetValue(events, "on" + name.Name);

			var loaded = new ClientSideEvents();
			((IStateManager)loaded).LoadViewState(((IStateManager)events).SaveViewState());
			var copy = new ClientSideEvents().CopyFrom(loaded);
			foreach (PropertyInfo name in names)
			{
				Assert.Equal("on" + name.Name, name.GetValue(loaded));
				Assert.Equal("on" + name.Name, name.GetValue(copy));
			}
		}

		[Fact]
		public void ImagesResolveInTheirDirectorySurviveARoundTripAndClone()
		{
			var urls = new ImageUrls();
			((IStateManager)urls).TrackViewState();
			urls.ImageDirectory = "/grid/images";
			urls.ExpandImage = "open.png";
			urls.FilterEquals = "/shared/eq.gif";
			Assert.Equal("/grid/images/open.png", urls.ExpandImageResolved);
			// CollapseImage was never set, so its resolved value is a built-in file name placed in
			// the image directory.
			Assert.Equal("/grid/images/ig_tblMinus.gif", urls.CollapseImageResolved);
			Assert.Equal("/shared/eq.gif", urls.FilterEqualsResolved);

			var loaded = new ImageUrls();
			((IStateManager)loaded).LoadViewState(((IStateManager)urls).SaveViewState());
			ImageUrls clone = loaded.Clone();
			foreach (ImageUrls copy in new[] { loaded, clone })
			{
				Assert.Equal("/grid/images", copy.ImageDirectory);
				Assert.Equal("open.png", copy.ExpandImage);
				Assert.Equal("/shared/eq.gif", copy.FilterEquals);
			}

			// Resetting the clone empties it while loaded keeps open.png, which shows Clone gives
			// an independent instance.
			clone.Reset();
			Assert.Null(clone.ImageDirectory);
			Assert.Equal("", clone.ExpandImage);
			Assert.Equal("open.png", loaded.ExpandImage);
		}

		/// <summary>Resolves an unset image of a grid on a page, then requests that URL, inside the test application.</summary>
		public sealed class Host : MarshalByRefObject
		{
			public string[] ResolveAndFetch()
			{
				HttpContext.Current = new HttpContext(new SimpleWorkerRequest("default.aspx", "", new StringWriter()));
				var page = new Page();
				var grid = new UltraWebGrid();
				page.Controls.Add(grid);
				var urls = new ImageUrls();
				urls.grid = grid;
				string url = urls.ExpandImageResolved;
				string[] parts = url.Split('?');
				var output = new StringWriter();
				// The query is passed separately because SimpleWorkerRequest takes page and query
				// apart, and the /app/ prefix is cut since the page path is relative to the
				// application root.
				HttpRuntime.ProcessRequest(new SimpleWorkerRequest(parts[0].Substring("/app/".Length), parts.Length > 1 ? parts[1] : "", output));
				return new[] { url, output.ToString() };
			}
		}

		[Fact]
		public void UnsetImageIsServedFromTheGridAssembly()
		{
			string dir = Path.Combine(Path.GetTempPath(), "part014-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(dir, "bin"));
			// The ASP.NET app domain loads its types from the bin folder, so the Host assembly and
			// both grid assemblies must be there before the host is created.
			foreach (Type type in new[] { typeof(Host), typeof(UltraWebGrid), typeof(Infragistics.WebUI.Shared.Style) })
				File.Copy(type.Assembly.Location, Path.Combine(dir, "bin", Path.GetFileName(type.Assembly.Location)));

			var host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/app", dir);
			string[] result = host.ResolveAndFetch();
			Directory.Delete(dir, true);
			Assert.StartsWith("/app/WebResource.axd?d=", result[0]);
			Assert.StartsWith("GIF89a", result[1]);
		}
	}
}
