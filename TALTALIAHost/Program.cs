// Host example of the add-in: does SmarTeam's part and no more. It logs in to SmarTeam, puts the
// records named on its command line into a record list, calls the add-in's method named there
// and waits until the add-in's forms have closed.
//   TALTALIAHost METHOD [CLASS NAME:TDM_ID ...]    e.g. ExportToExcel "Requirements Module:RM-001"
// The user is reqadmin (password reqadmin) unless SMARTEAM_USER / SMARTEAM_PASSWORD say otherwise.
using System;
using System.Threading;
using System.Windows.Forms;
using SmApplic;
using SmRecList;

namespace TALTALIAHost
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: TALTALIAHost METHOD [CLASS NAME:TDM_ID ...]");
                return 2;
            }
            var engine = new SmEngine();
            engine.Init("SmTeam32.ini");
            SmSession session = engine.CreateSession("", engine.ConfigurationName);
            session.OpenDatabaseConnection(engine.Databases[0].Alias, engine.Databases[0].Password, true);
            session.UserLogin(Environment.GetEnvironmentVariable("SMARTEAM_USER") ?? "reqadmin",
                Environment.GetEnvironmentVariable("SMARTEAM_PASSWORD") ?? "reqadmin");

            var records = new SmRecordList();
            for (int i = 1; i < args.Length; i++)
                records.AddRecord(FindRecord(session, args[i]));

            // The add-in's workers report to the thread that started them: this one, pumping.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            typeof(TALTALIA.Application).GetMethod(args[0]).Invoke(new TALTALIA.Application(), new object[] { session, records });
            WaitForForms();
            engine.Terminate();
            return 0;
        }

        /// <summary>The record of the object of that class with that TDM_ID.</summary>
        static SmRecord FindRecord(SmSession session, string name)
        {
            int colon = name.LastIndexOf(':');
            ISmClass smClass = session.MetaInfo.get_SmClassByName(name.Substring(0, colon));
            SmQuery query = session.ObjectStore.NewQuery();
            query.QueryDefinition.Roles.Add(smClass.ClassId, "F");
            query.QueryDefinition.Select.Add("CLASS_ID", "F", false);
            query.QueryDefinition.Select.Add("OBJECT_ID", "F", false);
            query.QueryDefinition.Where.Add("", "TDM_ID", "=", name.Substring(colon + 1), false, "F");
            query.Run();
            if (query.RecordCount == 0)
                throw new ArgumentException("No such object: " + name);
            return session.ObjectStore.ObjectFromData(query.QueryResult.GetRecord(0), true).Data;
        }

        /// <summary>Runs the message loop until no form has been open for two seconds.</summary>
        static void WaitForForms()
        {
            DateTime idleSince = DateTime.Now;
            while (DateTime.Now - idleSince < TimeSpan.FromSeconds(2))
            {
                Application.DoEvents();
                Thread.Sleep(20);
                if (Application.OpenForms.Count > 0)
                    idleSince = DateTime.Now;
            }
        }
    }
}
