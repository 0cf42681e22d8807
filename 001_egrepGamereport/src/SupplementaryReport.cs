/*
 * Holds an additional report with a category, reason, name and a list of affected people. Each
 * person carries identity data and a new Guid assigned at construction.
 */
using System;
using System.Collections.Generic;

namespace e_grep.Gamereport
{
    public class SupplementaryReport
    {
        public string Category { get; set; }

        public List<AffectedPerson> AffectedPersons { get; set; }

        public string Reason { get; set; }

        public string ReportName { get; set; }
    }

    public class AffectedPerson
    {
        public string Lastname { get; set; }
        public string Firstname { get; set; }
        public DateTime Birthdate { get; set; }
        public string LicenseNumber { get; set; }
        public bool IsHomeTeam { get; set; }

        public Guid Guid { get; set; }

        public AffectedPerson()
        {
            Guid = Guid.NewGuid();
        }

        public string DisplayString
        {
            get
            {
                // Builds one line from the upper-cased surname, the first name, the birth date as
                // dd.MM.yyyy and the bracketed license, ending in HEIM for home or AUSW otherwise.
                // A null Lastname throws.
                return String.Format("{0} {1} [{2}] [{3}] {4}", Lastname.ToUpper(), Firstname, Birthdate.ToString("dd.MM.yyyy"), LicenseNumber, IsHomeTeam ? "HEIM" : "AUSW");
            }
        }
    }
}
