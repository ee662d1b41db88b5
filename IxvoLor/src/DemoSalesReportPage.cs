/*
 * Keeps demo sales in preferences as a JSON list of at most 20 entries and builds a sales report
 * ticket from it. AddSaleToPreferences reads the list through GetSalesReport, appends the sale,
 * drops the oldest entry and writes the list back. RequestRemoteReport reads the same list and
 * filters it with a predicate from GetDateFilter. It sorts the result by date and lays it out as a
 * merchant header, one section per sale and a total footer.
 */
using CustomExtensions;
using IxvoLor.Demo_Classes;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;


namespace IxvoLor.Demo_Classes
{
    public static class DemoSalesReportPage 
    {
        #region Sales Report Public Functions
        public static void AddSaleToPreferences(DemoSale sale)
        {
            var report = GetSalesReport();
            report.Add(sale);

            // Only one entry is removed per add, so 21 items become 20 by dropping index 0, the
            // oldest appended.
            if(report.Count > 20)
            {
                report.RemoveAt(0);
            }

            App.Initializer.Preferences.Put(Preference.SalesReport, JsonConvert.SerializeObject(report));
        }
        public static List<DemoSale> GetSalesReport()
        {
            // A missing key yields "[]" and so an empty list. Malformed JSON is caught and also
            // gives an empty list, which the next add then overwrites.
            string jsonReport = App.Initializer.Preferences.Get(Preference.SalesReport, "[]");
            try
            {
                List<DemoSale> list =  JsonConvert.DeserializeObject<List<DemoSale>>(jsonReport);
                return list;
            }
            catch(Exception e)
            {
                return new List<DemoSale>();
            }
        }
        public async static Task<CommandResponse> RequestRemoteReport(string startD, string endD , int dateType)
        {
             // simulate network delay
            await Task.Delay(2000);
            try
            {
                DateTime startDate = DateTime.Now.Date;
                // Dates that fail to parse fall back to today's date at midnight.
                if (!DateTime.TryParse(startD, out startDate)) startDate = DateTime.Now.Date;
                DateTime endDate = DateTime.Now.Date;
                if (!DateTime.TryParse(endD, out endDate)) endDate = DateTime.Now.Date;



                var filter = GetDateFilter(dateType);

                // The filter sees each sale's full timestamp along with the parsed start and end.
                var list = GetSalesReport().Where(x => filter(x.Date,startDate,endDate)).ToList();
                list.Sort((x, y) => x.Date.CompareTo(y.Date));


                decimal total = list.Sum(x => x.ProductPrice);

                var ticketSectionList = list.Select<DemoSale, ITicketSection>(x => new TicketSaleReportSection(x)).ToList();
                ticketSectionList.Add(new TicketSalesReportFooterSection() { Total = total });
                // The merchant header is inserted at index 0 after the sale sections are built,
                // and the total footer stays last.
                ticketSectionList.Insert(0, new TicketMerchantSection());

                TicketSalesReport ticket = new TicketSalesReport(ticketSectionList);

                // Newlines in the ticket text are replaced by "^" before it is returned. Any
                // exception in this block returns Status -1 with its message.
                return new CommandResponse()
                {
                    Status = 200,
                    Ticket = ticket.PrintTicket().Replace("\n", "^"),
                    ErrorMessage = null,
                    UpdateNeeded = null,
                };
            } catch(Exception e) { return new CommandResponse() { Status = -1, ErrorMessage = e.Message }; }
           
        }

        /// <summary>
        /// Returns a predicate over (sale date, start, end). 0 matches the start's calendar day. 1
        /// matches from midnight of the Sunday on or before start up to midnight seven days later,
        /// limited to start's month and year; a Wednesday start (DayOfWeek 3) opens three days
        /// earlier. 2 matches start's month and year. Any other value matches start through end
        /// inclusive by date.
        /// </summary>
        public static Func<DateTime,DateTime,DateTime,bool> GetDateFilter(int dateType)
        {
            /// DateType: Day = 0, WeekOfMonth = 1, dayOfMonth = 2, Range = 3
            switch(dateType)
            {
                case 0:
                    return (date, start, end) => start.Date == date.Date;
                case 1:
                    return (date, start, end) => { return start.Date.AddDays(-(int)start.DayOfWeek) <= date &&  date <= start.Date.AddDays(7-(int)start.DayOfWeek) 
                        && start.Month == date.Month && start.Year == date.Year; };
                case 2:
                    return (date, start, end) => start.Month == date.Month && start.Year  == date.Year; 
                default:
                    return (date, start, end) => start.Date <= date.Date && date.Date <= end.Date; 
            }

        }

        #endregion
    }
}
