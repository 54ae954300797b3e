/*
 * Reads a mail's Date header as a local time. The constructor takes the decoded header from
 * MailReader. Parse matches the day, month name, year, time and zone, then builds a UTC value and
 * shifts it by the zone offset. Any date that cannot be read becomes MinValue.
 */
using System;
using System.Text.RegularExpressions;

namespace DRADETEC.Reader.Header
{
	/// <summary>
	/// メールの Date ヘッダ(RFC 5322)の日時です。
	/// </summary>
	public class DateTime
	{
		private static readonly string[] Months = { "jan", "feb", "mar", "apr", "may", "jun", "jul", "aug", "sep", "oct", "nov", "dec" };
		private static readonly Regex datePattern = new Regex(@"^\s*([A-Za-z]+\s*,)?\s*(?<day>\d{1,2})\s+(?<month>[A-Za-z]{3})[A-Za-z]*\s+(?<year>\d{2,4})\s+(?<hour>\d{1,2}):(?<minute>\d{2})(:(?<second>\d{2}))?\s*(?<zone>[+-]\d{4}|[A-Za-z]+)?");
		private System.DateTime value;

		/// <summary>
		/// Date ヘッダの日時をこのコンピューターの時刻で返します。Date がないか読めないときは DateTime.MinValue です。
		/// </summary>
		public System.DateTime Value
		{
			get { return value; }
		}

		public DateTime(MailReader Reader)
		{
			value = Parse(Reader.HeaderCollection["Date"]);
		}

		private static System.DateTime Parse(string text)
		{
			// Comments such as "(JST)" are dropped first.
			Match match = datePattern.Match(Regex.Replace(text, @"\([^)]*\)", " "));
			// Only the first three letters of the month are looked up, so "Sep" gives index 8 and
			// month 9; an unknown name or a failed match gives 0.
			int month = match.Success ? Array.IndexOf(Months, match.Groups["month"].Value.ToLower()) + 1 : 0;
			if (month == 0)
			{
				return System.DateTime.MinValue;
			}
			int year = int.Parse(match.Groups["year"].Value);
			// Two- and three-digit years as RFC 5322 section 4.3 reads them.
			year += year < 50 ? 2000 : year < 1000 ? 1900 : 0;
			int second = match.Groups["second"].Success ? int.Parse(match.Groups["second"].Value) : 0;
			try
			{
				System.DateTime utc = new System.DateTime(year, month, int.Parse(match.Groups["day"].Value), int.Parse(match.Groups["hour"].Value), int.Parse(match.Groups["minute"].Value), second, DateTimeKind.Utc);
				// With "+0900", ZoneMinutes gives 540, so 12:00 becomes 03:00 UTC before it is
				// converted to local time.
				return utc.AddMinutes(-ZoneMinutes(match.Groups["zone"].Value)).ToLocalTime();
			}
			catch (ArgumentOutOfRangeException)
			{
				// An impossible date such as 31 Feb or hour 25 ends up here rather than throwing.
				return System.DateTime.MinValue;
			}
		}

		/// <summary>
		/// "+0900" や "EST" の UTC からのずれ(分)です。知らない名前は 0 です。
		/// </summary>
		private static int ZoneMinutes(string zone)
		{
			if (zone.Length == 5 && (zone[0] == '+' || zone[0] == '-'))
			{
				// "-0430" gives 4*60+30 = 270 minutes, returned as -270.
				int minutes = int.Parse(zone.Substring(1, 2)) * 60 + int.Parse(zone.Substring(3, 2));
				return zone[0] == '-' ? -minutes : minutes;
			}
			// A missing zone arrives as an empty string and, like GMT or UT, counts as offset 0.
			switch (zone.ToUpper())
			{
				case "EDT": return -4 * 60;
				case "EST": case "CDT": return -5 * 60;
				case "CST": case "MDT": return -6 * 60;
				case "MST": case "PDT": return -7 * 60;
				case "PST": return -8 * 60;
				default: return 0;
			}
		}
	}
}
