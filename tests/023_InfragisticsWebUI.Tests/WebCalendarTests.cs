using System;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Web.UI;
using Infragistics.WebUI.WebSchedule;
using Xunit;

public class WebCalendarTests
{
    // The calendar's constructor asks the suite's licence provider, which grants no licence here;
    // the test starts behind that check: the object is made without its constructor, and the base
    // constructors and the field values the constructor would set are run by hand.
    private static WebCalendar CreateBehindLicenceCheck()
    {
        WebCalendar calendar = (WebCalendar)FormatterServices.GetUninitializedObject(typeof(WebCalendar));
        typeof(CalendarBase).GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, null, Type.EmptyTypes, null).Invoke(calendar, null);
        foreach (string field in new[] { "htmlID", "postMethod" })
            typeof(WebCalendar).GetField(field, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(calendar, string.Empty);
        return calendar;
    }

    [Fact]
    public void RendersMonthWithSelectedDate()
    {
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
        WebCalendar calendar = CreateBehindLicenceCheck();
        calendar.ID = "cal";
        calendar.Layout.SelectedDate = new DateTime(2004, 2, 17);
        calendar.Layout.VisibleMonth = new DateTime(2004, 2, 1);

        StringWriter text = new StringWriter();
        calendar.RenderControl(new HtmlTextWriter(text));
        string html = text.ToString();

        Assert.Contains("2004 February", html);
        // February 2004 starts on a Sunday, the first column: day 17 is cell 16 and has the selected-day class "cal1";
        // leap-year February ends on day 29, so cell 29 is 1 March, of another month (class "cal2").
        Assert.Contains("id=\"cal_d16\" class=\"cal1\">17", html);
        Assert.Contains("id=\"cal_d29\" class=\"cal2\">1", html);
    }

    [Fact]
    public void PostBackEventWithANewDateRaisesValueChangedAndVisibleMonthChanged()
    {
        WebCalendar calendar = CreateBehindLicenceCheck();
        calendar.ID = "cal";
        calendar.Layout.SelectedDate = new DateTime(2004, 2, 17);
        calendar.Layout.VisibleMonth = new DateTime(2004, 2, 1);
        bool valueChanged = false, monthChanged = false;
        calendar.ValueChanged += delegate { valueChanged = true; };
        calendar.VisibleMonthChanged += delegate { monthChanged = true; };

        ((IPostBackEventHandler)calendar).RaisePostBackEvent("20040305");

        Assert.Equal(new DateTime(2004, 3, 5), calendar.Layout.SelectedDate);
        Assert.True(valueChanged);
        Assert.True(monthChanged);
    }
}
