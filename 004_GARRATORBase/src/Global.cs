/*
 * Gathers shared static values and small helpers. The values are string constants for exchange
 * lists, rating words and instrument symbols, an image slot and three web address strings. The
 * helpers read an environment variable, lay out a rounded number as text, test whether a file
 * opens for writing and escape text for a quoted SQL literal. Every member is public and static,
 * and no field is readonly, so any code can reassign these values at run time. The helpers share
 * no state; MithrilLogger calls IsFileWriteAccessGranted for its file checks and
 * GetStringForDBQuerry when it builds INSERT text.
 */
using System;
using System.Management;
using Microsoft.VisualBasic.CompilerServices;

using GARRATOR.APIClient;
using GARRATOR.MT;
using GARRATOR.DB;

namespace GARRATOR.Base
{
	public class Global
	{
		public static string IDENTIFIER_ADMIN = "ADMIN";
		public static string IDENTIFIER_TECH = "TECH_ON_DUTY";
		/// <summary>
		/// Each value joins that period's exchange names with underscores. The six fields for 2017
		/// through 2022 hold identical text, so comparing against them cannot tell those years
		/// apart.
		/// </summary>
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2012_2013 = "NASDAQ_NYSE_ARCA_LSE";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2014 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2015 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2016 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2017 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2018 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2019 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2020 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2021 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2022 = "NASDAQ_NYSE_ARCA_LSE_EURONEXT_AMEX_CHINA_TSX";
		public static string IDENTIFIER_SUPPORTED_EXCHANGES_2013 = "ASE_NASDAQ_NSYE_NYSEARCA";
		/// <summary>
		/// Has no initializer, so it stays null until some code assigns an image.
		/// </summary>
		public static System.Drawing.Image IMAGE_COMPANY_NO_LOGO;
		public static string VERY_UNCERTAIN = "very_uncertain";
		public static string UNCERTAIN = "uncertain";
		public static string NEUTRAL = "neutral";
		public static string VERY_STRONG = "very_strong";
		public static string STRONG = "strong";
		public static string INSTRUMENT_EURUSD = "EURUSD";
		public static string INSTRUMENT_GBPUSD = "GBPUSD";
		public static string INSTRUMENT_USDJPY = "USDJPY";
		public static string INSTRUMENT_USDCHF = "USDCHF";
		public static string INSTRUMENT_AUDUSD = "AUDUSD";
		public static string INSTRUMENT_NZDUSD = "NZDUSD";
		public static string INSTRUMENT_USDCAD = "USDCAD";
		public static string INSTRUMENT_XAUUSD = "XAUUSD";
		public static string INSTRUMENT_XAGUSD = "XAGUSD";
		public static string INSTRUMENT_XPDUSD = "XPDUSD";
		public static string INSTRUMENT_XPTUSD = "XPTUSD";
		public static string INSTRUMENT_BCOUSD = "BCOUSD";
		public static string INSTRUMENT_WTIUSD = "WTIUSD";
		public static string INSTRUMENT_XCUUSD = "XCUUSD";
		public static string INSTRUMENT_EURGBP = "EURGBP";
		public static string INSTRUMENT_EURJPY = "EURJPY";
		public static string INSTRUMENT_AUDJPY = "AUDJPY";
		public static string INSTRUMENT_GBPJPY = "GBPJPY";
		public static string INSTRUMENT_AUDCAD = "AUDCAD";
		public static string INSTRUMENT_AUDCHF = "AUDCHF";
		public static string INSTRUMENT_GBPAUD = "GBPAUD";
		public static string INSTRUMENT_GBPCAD = "GBPCAD";
		public static string INSTRUMENT_GBPCHF = "GBPCHF";
		public static string INSTRUMENT_US30 = "US30";
		public static string INSTRUMENT_US100 = "US100";
		public static string INSTRUMENT_DAX30 = "DAX30";
		public static string INSTRUMENT_FRA40 = "FRA40";
		public static string INSTRUMENT_SPA35 = "SPA35";
		public static string INSTRUMENT_EUSTX50 = "EUSTX50";
		public static string INSTRUMENT_UK100 = "UK100";
		public static string WEB_URL_BETA_TEMPLATE_DOWNLOAD_TECHONDUTY_TEST = "http://beta.vendor.example/Template.exe";
		public static string WEB_URL_BETA_TEMPLATE_DOWNLOAD_WES = "http://vendor.example/bin/TemplateWES.exe";
		public static string WEB_URL_BETA_TEMPLATE_DOWNLOAD_WEB = "http://beta.vendor.example/Template_NR.exe";

		/// <summary>
		/// Returns null when the variable is not set, and Environment.GetEnvironmentVariable throws
		/// ArgumentNullException for a null tag.
		/// </summary>
		public static string GetEnvVar(string tag)
		{
			return Environment.GetEnvironmentVariable(tag);
		}

		/// <summary>
		/// Picks a layout from the length of the rounded text alone, not from the size of the
		/// number, then slices that text at fixed positions. Nothing here catches exceptions, so a
		/// Substring or index past the end of text throws to the caller.
		/// </summary>
		public static string GetFormattedNumber(double dValue, int iDecPlaces)
		{
			// Math.Round rounds a midpoint to even by default, so 2.5 with 0 places gives 2 and
			// 3.5 gives 4; it throws when iDecPlaces is below 0 or above 15. ToString uses the
			// current culture and drops trailing zeros, so 12.50 becomes "12.5". The length
			// therefore counts the sign, the separator and the significant digits only.
			string text = System.Math.Round(dValue, iDecPlaces).ToString();
			// Maps the text length to a case. Length 1 gives 2, lengths 2 and 3 give 3, length 4
			// gives 0, and any length n from 5 to 19 gives n − 1; 20 or more gives 19. For example
			// "12345" selects case 4, and "1234.56", of length 7, selects case 6.
			int i = (text.Length == 2 | text.Length == 3) ? 3 : ((text.Length >= 4) ? ((text.Length <= 4 || text.Length >5) ? ((text.Length <= 5 || text.Length >6) ? ((text.Length <= 6 || text.Length >7) ? ((text.Length <= 7 || text.Length >8) ? ((text.Length <= 8 || text.Length >9) ? ((text.Length <= 9 || text.Length >10) ? ((text.Length <= 10 || text.Length >11) ? ((text.Length <= 11 || text.Length >12) ? ((text.Length <= 12 || text.Length >13) ? ((text.Length <= 13 || text.Length >14) ? ((text.Length <= 14 || text.Length >15) ? ((text.Length <= 15 || text.Length >16) ? ((text.Length <= 16 || text.Length >17) ? ((text.Length <= 17 || text.Length >18) ? ((text.Length <= 18 || text.Length >19) ? ((text.Length >= 18) ? 19 : 0) : 18) : 17) : 16) : 15) : 14) : 13) : 12) : 11) : 10) : 9) : 8) : 7) : 6) : 5) : 4) : 2);
			int iLast17Index = text.Length - 1 - 17;
			int iLast15Index = text.Length - 1 - 15;
			int iLast14Index = text.Length - 1 - 14;
			int iLast13Index = text.Length - 1 - 13;
			int iLast12Index = text.Length - 1 - 12;
			int iLast11Index = text.Length - 1 - 11;
			int iLast10Index = text.Length - 1 - 10;
			int iLast9Index = text.Length - 1 - 9;
			int iLast8Index = text.Length - 1 - 8;
			int iLast7Index = text.Length - 1 - 7;
			int iLast6Index = text.Length - 1 - 6;
			// iLast5Index points at the sixth character from the end: 3 for a text of length 9,
			// and negative when text has fewer than six characters.
			int iLast5Index = text.Length - 1 - 5;
            string result;
			// Cases 4 to 19 put spaces between groups in the first i characters. The lead group
			// takes 1 to 3 characters and the rest take three each. Case 4 is one character then
			// three; cases 17 and 18 end on a 1- or 2-character group.
			switch (i)
			{
				// Reached only for one-character text such as "7". A "." is added, then iDecPlaces
				// − 2 zeros, so "7" with 4 places becomes "7.00", and 2 or fewer places add no
				// zero.
				case 2:
					result = text + ".";
					for (int K = 0; K < iDecPlaces - 2; ++K)
					{
						result += "0";
					}
					break;
				// Two- or three-character text: a "." goes after the first character and another
				// after the rest, then iDecPlaces − 2 zeros as in case 2.
				case 3:
					result = text[0] + "." + text.Substring(1) + ".";
					for (int L = 0; L < iDecPlaces - 2; ++L)
					{
						result += "0";
					}
					break;
				// Reached for 5-character text such as "12345" or "1.234"; the grouped part reads
				// characters 0 to 3.
				case 4:
					// With 2 places the fraction is the literal ".00", and nothing after the
					// grouped part is read. Otherwise the fraction starts with text[4], and 3
					// places add a literal "0". Larger places append iDecPlaces − 4 more
					// characters (4 to 7 places only) plus a tail chosen by text.Length −
					// iDecPlaces. A difference of 4 shows the last four characters as three, ".",
					// then one. A difference other than 4, 5 or 6 adds one more "0" when
					// text[iLast5Index] is '2'.
					if (iDecPlaces == 2)
						result = text[0] + " " + text.Substring(1, 3) + ".00";
					else
						result = text[0] + " " + text.Substring(1, 3) + "." + text[4] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(4, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 6-character text such as "123456" or "1234.5". Two lead characters
				// and one group of three cover characters 0 to 4, and the other branch starts its
				// fraction at text[5].
				case 5:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + "." + text[5] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(6, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 7-character text such as "1234.56". Two groups of three cover
				// characters 0 to 5, and the fraction starts at text[6].
				case 6:
					if (iDecPlaces == 2)
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + ".00";
					else
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + "." + text[6] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(7, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 8-character text such as "12345.67". Groups of one, three and three
				// cover characters 0 to 6.
				case 7:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + "." + text[7] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(8, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 9-character text. Groups of two, three and three cover characters 0
				// to 7.
				case 8:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + "." + text[8] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(9, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 10-character text such as "1234567.89". Three groups of three cover
				// characters 0 to 8.
				case 9:
					if (iDecPlaces == 2)
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + " " + text.Substring(6, 3) + ".00";
					else
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + " " + text.Substring(6, 3) + "." + text[9] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(10, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 11-character text. One lead character and three groups of three
				// cover characters 0 to 9.
				case 10:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + "." + text[10] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(11, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 12-character text. Two lead characters and three groups cover
				// characters 0 to 10.
				case 11:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + "." + text[11] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(12, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 13-character text. Four groups of three cover characters 0 to 11.
				case 12:
					if (iDecPlaces == 2)
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + " " + text.Substring(6, 3) + " " + text.Substring(9, 3) + ".00";
					else
						result = text.Substring(0, 3) + " " + text.Substring(3, 3) + " " + text.Substring(6, 3) + " " + text.Substring(9, 3) + "." + text[12] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(13, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 14-character text. One lead character and four groups cover
				// characters 0 to 12.
				case 13:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + "." + text[13] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(14, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 15-character text. Two lead characters and four groups cover
				// characters 0 to 13.
				case 14:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + "." + text[14] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(15, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 16-character text. One lead character and five groups of three cover
				// characters 0 to 15.
				case 15:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + "." + text[15] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(16, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 17-character text. Two lead characters and five groups cover
				// characters 0 to 16.
				case 16:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + " " + text.Substring(14, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + " " + text.Substring(14, 3) + "." + text[16] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(17, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 18-character text. One lead character, five groups of three and a
				// last one-character group cover characters 0 to 16.
				case 17:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + " " + text.Substring(16, 1) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + " " + text.Substring(16, 1) + "." + text[17] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(18, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for 19-character text. The layout matches case 17, but the last group
				// takes two characters, covering 0 to 17.
				case 18:
					if (iDecPlaces == 2)
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + " " + text.Substring(16, 2) + ".00";
					else
						result = text.Substring(0, 1) + " " + text.Substring(1, 3) + " " + text.Substring(4, 3) + " " + text.Substring(7, 3) + " " + text.Substring(10, 3) + " " + text.Substring(13, 3) + " " + text.Substring(16, 2) + "." + text[18] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(19, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Reached for any text of 20 characters or more. Two lead characters and six
				// groups cover characters 0 to 19, and the 2-place branch reads nothing beyond
				// index 19.
				case 19:
					if (iDecPlaces == 2)
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + " " + text.Substring(14, 3) + " " + text.Substring(17, 3) + ".00";
					else
						result = text.Substring(0, 2) + " " + text.Substring(2, 3) + " " + text.Substring(5, 3) + " " + text.Substring(8, 3) + " " + text.Substring(11, 3) + " " + text.Substring(14, 3) + " " + text.Substring(17, 3) + "." + text[19] + ((iDecPlaces == 3) ? "0" : (((iDecPlaces > 3 && iDecPlaces < 8) ? text.Substring(20, iDecPlaces - 4) : "") + ((text.Length - iDecPlaces == 4) ? text.Substring(iDecPlaces, 4).Substring(0, 3) + "." + text.Substring(iDecPlaces, 4).Substring(3) : ((text.Length - iDecPlaces == 5) ? text.Substring(iDecPlaces, 5).Substring(0, 3) + "." + text.Substring(iDecPlaces, 5).Substring(3) : ((text.Length - iDecPlaces != 6) ? (((text.Length - iDecPlaces > 6) ? text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(0, 3) + "." + text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1).Substring(3) : text.Substring(iDecPlaces, text.Length - 1 - 5 - (iDecPlaces - 1) + 1)) + ((text[iLast5Index] != '2') ? "" : "0")) : (text.Substring(iDecPlaces, 6).Substring(0, 3) + "." + text.Substring(iDecPlaces, 6).Substring(3)))))));
					break;
				// Length 4 maps to no case and comes back as the rounded string, unchanged.
				default:
					result = text;
					break;
			}
			return result;
		}

		/// <summary>
		/// True when the file can be opened for appending (it is created when missing).
		/// </summary>
		public static bool IsFileWriteAccessGranted(string sFilePath)
		{
			try
			{
				// The empty using block closes the stream at once, so the probe leaves no handle
				// open. Because Append creates a missing file, a successful probe on a new path
				// leaves an empty file behind.
				using (new System.IO.FileStream(sFilePath, System.IO.FileMode.Append, System.IO.FileAccess.Write))
				{
				}
				return true;
			}
			catch
			{
				// Any exception counts as no access: a missing directory, denied permission, a
				// file held by another writer or an invalid path all give false.
				return false;
			}
		}

		/// <summary>
		/// Makes a value safe inside a quoted SQL literal: backslashes doubled, quotes doubled;
		/// null gives "".
		/// </summary>
		public static string GetStringForDBQuerry(string sValue)
		{
			if (sValue == null)
				return "";
			// Each backslash and single quote is doubled, so it's a\b becomes it''s a\\b. The
			// result has no surrounding quotes; the caller adds them, as WriteToDB does.
			return sValue.Replace("\\", "\\\\").Replace("'", "''");
		}
	}
}
