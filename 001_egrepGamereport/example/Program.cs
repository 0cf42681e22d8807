/*
 * Reads an XML report from the file named by the first argument with XmlSerializer, converts it
 * with ToQuamedor and uploads it over a basic HTTP WCF channel, printing the upload result. It
 * then calls getCGR and prints each team's power play and penalty kill counts and each goal's
 * strength from the report the service returns.
 */
using System;
using System.IO;
using System.ServiceModel;
using System.Xml.Serialization;
using e_grep.Gamereport;

namespace e_grep.Gamereport.Example
{
    /// <summary>
    /// Usage: egrepGamereport.Example.exe report.xml [service address]
    /// Converts a local report for the service, uploads it and prints the power play the service
    /// computes for it.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            // Without a second argument the service is looked for on the local machine.
            string address = args.Length > 1 ? args[1] : "http://localhost:8733/EvroRia";

            CompleteGameReport report;
            using (FileStream fs = File.OpenRead(args[0]))
            {
                report = (CompleteGameReport)new XmlSerializer(typeof(CompleteGameReport)).Deserialize(fs);
            }

            // Raises the message size limit from the binding's default of 65536 bytes, so a large
            // report returned by getCGR is not rejected.
            BasicHttpBinding binding = new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue };
            EvroRia.talveno3.iEvroRia service = new ChannelFactory<EvroRia.talveno3.iEvroRia>(binding, new EndpointAddress(address)).CreateChannel();
            Console.WriteLine("uploadCGR: {0}", service.uploadCGR(report.ToQuamedor()));

            EvroRia.CompleteGameReport computed = service.getCGR();
            foreach (EvroRia.clsTeam team in new[] { computed.HomeTeam, computed.AwayTeam })
            {
                Console.WriteLine("{0}: power play {1} of {2}, penalty kill {3} of {4}", team.teamName, team.PowerplaySuccess, team.PowerPlayOpp, team.ShorthandedSuccess, team.ShorthandedOpp);
            }
            foreach (EvroRia.clsGoal goal in computed.goals)
            {
                Console.WriteLine("goal {0} at {1} s by #{2} ({3}): game strength {4}", goal.goalnr, goal.gametime, goal.scoredBy, goal.scoredByHomeTeam ? "home" : "away", goal.gameStrength);
            }
        }
    }
}
