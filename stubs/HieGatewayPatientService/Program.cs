// Stand-in for the HIE gateway (part 251, not built) as the external MPI lookup (005) meets it: the discovery service and
// the patient service, self-hosted over WS-HTTP without security, answering from a patient table (tab-separated, a
// header line of patient field names such as ExternalId, InternalId, FirstName, LastName, Sex, Birthday, SSN):
//   mono HieGatewayPatientService.exe --address 127.0.0.1 --port 18734 --patients patients.tsv
// serves http://127.0.0.1:18734/HieGateway/DiscoveryService.svc and .../HieGateway/PatientServices/PatientService.svc
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;

namespace HieGatewayPatientService
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string address = "127.0.0.1";
            int port = 18734;
            string table = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--address": address = args[i + 1]; break;
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--patients": table = args[i + 1]; break;
                    default: Console.Error.WriteLine("usage: HieGatewayPatientService --address A --port N [--patients FILE]"); return 1;
                }
            }
            var gateway = new PatientServiceStandIn(table == null ? new List<Patient>() : ReadPatients(table));
            using (ServiceHost host = Open(new Uri(string.Format("http://{0}:{1}/HieGateway/", address, port)), gateway))
            {
                Console.WriteLine("Listening on {0}", host.BaseAddresses[0]);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }

        /// <summary>The gateway's two services at their addresses under the base address (which ends with '/').</summary>
        public static ServiceHost Open(Uri baseAddress, PatientServiceStandIn gateway)
        {
            gateway.PatientServiceUrl = new Uri(baseAddress, "PatientServices/PatientService.svc");
            var host = new ServiceHost(gateway, baseAddress);
            host.AddServiceEndpoint(typeof(IHieGatewayDiscoveryService), new WSHttpBinding(SecurityMode.None), "DiscoveryService.svc");
            host.AddServiceEndpoint(typeof(IPatientService), new WSHttpBinding(SecurityMode.None), "PatientServices/PatientService.svc");
            host.Open();
            return host;
        }

        /// <summary>One patient a line; the columns are the patient's text and date fields the header names.</summary>
        public static List<Patient> ReadPatients(string path)
        {
            string[] lines = File.ReadAllLines(path).Where(l => l.Trim().Length > 0).ToArray();
            var columns = lines[0].Split('\t').Select(name => typeof(Patient).GetProperty(name.Trim())).ToArray();
            var patients = new List<Patient>();
            foreach (string line in lines.Skip(1))
            {
                var patient = new Patient();
                string[] values = line.Split('\t');
                for (int i = 0; i < columns.Length && i < values.Length; i++)
                {
                    object value = columns[i].PropertyType == typeof(DateTime)
                        ? (object)DateTime.Parse(values[i], CultureInfo.InvariantCulture)
                        : values[i];
                    columns[i].SetValue(patient, value, null);
                }
                patients.Add(patient);
            }
            return patients;
        }
    }
}
