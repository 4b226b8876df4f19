/*
 * Exercises the WebSchedule date chooser and calendar. The areas covered are client-side event
 * names that pass from the chooser to its calendar and survive view state, AutoPostBack flags kept
 * in their owner's view state, and posted client state XML that raises change events only on a
 * real change. A full page run through PageHost and the XML parser that sets properties,
 * sub-objects and array items are also covered. Round trips load saved view state into fresh
 * instances, as a page does across a postback.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Infragistics.WebUI.WebSchedule;
using Infragistics.WebUI.WebSchedule.Util;
using Xunit;

namespace CSharp.Tests.Part003
{
	public class ScheduleTests
	{
		static T RoundTrip<T>(T source, T fresh) where T : IStateManager
		{
			fresh.LoadViewState(source.SaveViewState());
			return fresh;
		}

		/// <summary>Calls a control's protected view state method, as the page does.</summary>
		static object Call(Control control, string method, params object[] args)
		{
			// TrackViewState, SaveViewState and LoadViewState are protected on Control, so they
			// are found among its non-public instance methods. Invoke returns the saved state, or
			// null for a void method.
			return typeof(Control).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, args);
		}

		[Fact]
		public void DateChooserEventsReachTheCalendarAndRoundTrip()
		{
			var chooser = new WebDateChooser();
			WebDateChooserClientSideEvents events = chooser.ClientSideEvents;
			((IStateManager)events).TrackViewState();
			events.InitializeDateChooser = "init";
			events.InvalidDateEntered = "bad";
			events.CalendarDateClicked = "click";
			events.CalendarMonthChanged = "month";
			events.CalendarRenderDay = "day";
			// The chooser's CalendarDateClicked is passed to the embedded calendar's DateClicked
			// as soon as it is set.
			Assert.Equal("click", chooser.Calendar.ClientSideEvents.DateClicked);

			var fresh = new WebDateChooser();
			WebDateChooserClientSideEvents loaded = RoundTrip(events, fresh.ClientSideEvents);
			// CalendarValueChanged was never set, so the joined string ends with an empty field
			// after the last bar.
			Assert.Equal("init|bad|click|month|day|", string.Join("|", loaded.InitializeDateChooser, loaded.InvalidDateEntered,
				loaded.CalendarDateClicked, loaded.CalendarMonthChanged, loaded.CalendarRenderDay, loaded.CalendarValueChanged));
			// RenderDay reached the fresh calendar only through the round trip, so loading the
			// chooser's events also sets its calendar's events.
			Assert.Equal("day", fresh.Calendar.ClientSideEvents.RenderDay);

			var onlyBlur = new WebDateChooser().ClientSideEvents;
			// A fresh set gives an empty string. Setting any single handler, here OnBlur, turns
			// ToString into (Set).
			Assert.Equal("", onlyBlur.ToString());
			onlyBlur.OnBlur = "blur";
			Assert.Equal("(Set)", onlyBlur.ToString());
		}

		[Fact]
		public void CalendarEventsCopyMergesAndReportData()
		{
			var events = new CalendarClientSideEvents();
			Assert.Equal("", events.ToString());
			events.InitializeCalendar = "a";
			events.DateClicked = "b";
			events.MonthChanged = "c";
			events.MonthChanging = "d";
			events.ValueChanged = "e";
			events.ValueChanging = "f";
			events.RenderDay = "g";
			Assert.Equal("(Set)", events.ToString());

			var copy = new CalendarClientSideEvents();
			copy.DateClicked = "kept";
			// An empty source is copied first. The next full copy then overwrites every handler,
			// kept included, giving abcdefg.
			copy.Copy(new CalendarClientSideEvents());
			copy.Copy(events);
			Assert.Equal("abcdefg", copy.InitializeCalendar + copy.DateClicked + copy.MonthChanged + copy.MonthChanging
				+ copy.ValueChanged + copy.ValueChanging + copy.RenderDay);

			var target = new CalendarClientSideEvents();
			target.DateClicked = "kept";
			var partial = new CalendarClientSideEvents();
			partial.RenderDay = "x";
			target.Copy(partial);
			// partial sets only RenderDay, yet DateClicked stays kept, so Copy merges and the
			// source's empty handlers do not clear the target's.
			Assert.Equal("kept", target.DateClicked);

			target.Reset();
			Assert.Equal("", target.ToString());
		}

		[Fact]
		public void AutoPostBackFlagsLiveInTheOwnersState()
		{
			var chooser = new WebDateChooser();
			// Both the chooser and its calendar start tracking, so the flags set next are saved.
			// The calendar's state is saved and loaded separately below.
			Call(chooser, "TrackViewState");
			Call(chooser.Calendar, "TrackViewState");
			chooser.AutoPostBack.ValueChanged = true;
			chooser.AutoPostBack.CalendarMonthChanged = true;
			// Setting the chooser's CalendarMonthChanged turns on its calendar's
			// VisibleMonthChanged flag.
			Assert.True(chooser.Calendar.AutoPostBack.VisibleMonthChanged);
			chooser.Calendar.AutoPostBack.ValueChanged = true;

			var fresh = new WebDateChooser();
			var freshCalendar = new WebCalendar();
			Call(fresh, "LoadViewState", Call(chooser, "SaveViewState"));
			Call(freshCalendar, "LoadViewState", Call(chooser.Calendar, "SaveViewState"));
			// The two formats differ: the chooser's flags are joined by a space and the calendar's
			// by a comma and a space.
			Assert.Equal("ValueChanged CalendarMonthChanged", fresh.AutoPostBack.ToString());
			Assert.Equal("VisibleMonthChanged, ValueChanged", freshCalendar.AutoPostBack.ToString());

			// With no flag set, ToString is empty.
			Assert.Equal("", new WebDateChooserAutoPostBack().ToString());
		}

		[Fact]
		public void PostedClientStateRaisesChangeEventsOnlyOnChange()
		{
			var chooser = new WebDateChooser { ID = "dc" };
			chooser.Value = new DateTime(2008, 3, 1);
			// The page hands the field posted under the chooser's name to LoadPostData.
			var html = new System.IO.StringWriter();
			chooser.RenderControl(new HtmlTextWriter(html));
			// The hidden input is named after the chooser's ID. The same name is the key
			// LoadPostData reads the client state from.
			Assert.Contains("<input type=\"hidden\" name=\"dc\" />", html.ToString());
			var seen = new List<string>();
			chooser.ValueChanged += (s, e) => seen.Add("value " + e.OldValue.ToString("MM-dd") + ">" + e.Value.ToString("MM-dd") + (s == chooser && e.Calendar == chooser.Calendar));
			chooser.VisibleMonthChanged += (s, e) => seen.Add("month " + e.OldValue.ToString("MM-dd") + ">" + e.Value.ToString("MM-dd"));
			var form = new NameValueCollection();
			// The posted XML moves the value from 1 March to 15 March and the calendar's visible
			// month from the 1 March it held to 1 May.
			form["dc"] = "<WebDateChooser Value=\"2008-03-15\"><Calendar VisibleMonth=\"2008-05-01\" /></WebDateChooser>";

			// LoadPostData returns false, yet it raises both events during the call. ValueChanged
			// comes first, with the chooser as sender and its own calendar, which appends True,
			// and VisibleMonthChanged follows.
			Assert.False(((IPostBackDataHandler)chooser).LoadPostData("dc", form));
			Assert.Equal(new[] { "value 03-01>03-15True", "month 03-01>05-01" }, seen);
			Assert.Equal(new DateTime(2008, 3, 15), chooser.Value);
			Assert.Equal(new DateTime(2008, 5, 1), chooser.Calendar.VisibleMonth);

			seen.Clear();
			((IPostBackDataHandler)chooser).LoadPostData("dc", form);
			Assert.Empty(seen);

			var calendar = new WebCalendar();
			calendar.SelectedDate = new DateTime(2008, 1, 1);
			// The handler cancels, and SelectedDate stays 1 January, so a cancelled ValueChanged
			// keeps the old value.
			calendar.ValueChanged += (s, e) => e.Cancel = true;
			form["cal"] = "<WebCalendar SelectedDate=\"2008-02-02\" />";
			((IPostBackDataHandler)calendar).LoadPostData("cal", form);
			Assert.Equal(new DateTime(2008, 1, 1), calendar.SelectedDate);
		}

		[Fact]
		public void DateChooserOnAPageShowsItsDateAndTakesATypedOrPostedDateBack()
		{
			// A fresh directory for each run, named with the Guid's 32 hex digits and no hyphens.
			string dir = Path.Combine(Path.GetTempPath(), "part003-" + Guid.NewGuid().ToString("N"));
			// The page sets the value only on the first load. Both change events log old and new
			// dates into a label with no view state, so each response shows only that request's
			// changes.
			PageHost host = PageHost.Start(dir, "chooser.aspx", "<%@ Register TagPrefix=\"ws\" Namespace=\"Infragistics.WebUI.WebSchedule\" Assembly=\"WebUI.WebSchedule\" %>"
				+ "<script runat=\"server\">void Page_Load(object s, EventArgs e) { if (!IsPostBack) dc.Value = new DateTime(2024, 3, 20, 9, 30, 0); }"
				+ " void Changed(object s, Infragistics.WebUI.WebSchedule.ValueChangedEventArgs e) { log.Text += e.OldValue.ToString(\"yyyy-MM-dd\") + \" to \" + e.Value.ToString(\"yyyy-MM-dd\") + \";\"; }</script>"
				+ "<form runat=\"server\"><ws:WebDateChooser ID=\"dc\" runat=\"server\" OnValueChanged=\"Changed\" OnVisibleMonthChanged=\"Changed\" /><asp:Label ID=\"log\" runat=\"server\" EnableViewState=\"false\" /></form>");
			string first = host.Get("chooser.aspx");
			// dc= posts empty client state, so the typed dc_input decides the new date, 2 June.
			string typed = host.PostBack("chooser.aspx", first, "dc=&dc_input=2024-06-02");
			// Posted from the typed response: the unparseable input keeps 2 June and logs nothing.
			string notDate = host.PostBack("chooser.aspx", typed, "dc=&dc_input=no+date");
			// The input left as it was (a date without the value's time of day) changes nothing.
			string state = host.PostBack("chooser.aspx", first, "dc_input=2024-03-20&dc="
				+ System.Web.HttpUtility.UrlEncode("<WebDateChooser Value=\"2024-06-02\"><Calendar VisibleMonth=\"2024-06-01\" /></WebDateChooser>"));
			// The directory is deleted before the asserts, so a failing assert does not leave it
			// behind.
			Directory.Delete(dir, true);

			// The first response shows only the date part of 9:30 on 20 March, and the hidden
			// client-state field is empty.
			Assert.Contains("<input type=\"text\" name=\"dc_input\" value=\"2024-03-20\" /><input type=\"hidden\" name=\"dc\" />", first);
			Assert.Contains("<input type=\"text\" name=\"dc_input\" value=\"2024-06-02\" />", typed);
			Assert.Contains("<span id=\"log\">2024-03-20 to 2024-06-02;</span>", typed);
			Assert.Contains("<input type=\"text\" name=\"dc_input\" value=\"2024-06-02\" />", notDate);
			Assert.Contains("<span id=\"log\"></span>", notDate);
			// The new date, then the month: the one shown before, not the one the new date falls in.
			Assert.Contains("<span id=\"log\">2024-03-20 to 2024-06-02;2024-03-20 to 2024-06-01;</span>", state);
		}

		[Fact]
		public void ClientStateXmlSetsValuesSubObjectsAndArrayItems()
		{
			var chooser = new WebDateChooser();
			var doc = new XmlDocument();
			// The ToolTip value is URL-decoded, 120px becomes a pixel Unit, and the DropButton
			// child element sets properties on the chooser's DropButton object.
			doc.LoadXml("<c ToolTip=\"pick%20a%20day\" Enabled=\"false\" Width=\"120px\"><DropButton AlternateText=\"open\" /></c>");
			ClientStateXmlParser.ProcessXmlData(chooser, doc.DocumentElement, chooser);
			Assert.Equal("pick a day", chooser.ToolTip);
			Assert.False(chooser.Enabled);
			Assert.Equal(Unit.Pixel(120), chooser.Width);
			Assert.Equal("open", chooser.DropButton.AlternateText);

			var days = new int[3];
			doc.LoadXml("<Days><d Index=\"1\" Value=\"7\" /><d Index=\"9\" Value=\"8\" /></Days>");
			// With an array target, each element's Index picks the slot. Index 1 takes 7, while
			// Index 9 lies beyond the three slots and is dropped without error, leaving 0, 7, 0.
			ClientStateXmlParser.ProcessXmlData(chooser, doc.DocumentElement, days);
			Assert.Equal(new[] { 0, 7, 0 }, days);
		}
	}
}
