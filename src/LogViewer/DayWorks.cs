/*
 * Pairs a yyyyMMdd day key with the job folder names that hold logs on it.
 */
using System.Collections.Generic;

namespace LogViewer
{
    public class DayWorks
    {
        public DayWorks(string d, List<string> l)
        {
            day = d;
            works = l;
        }
        public string day { get; set; }
        public List<string> works { get; set; }

        
    }
}
