using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using SmApplic;
using SmRecList;
using Xunit;

// The add-in keeps its run's state in statics and shows its forms application-wide: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TALTALIA.Tests
{
    /// <summary>A session on the sample vault (stubs/SmarTeam/30_taltalia.sql), as the host logs in.</summary>
    public sealed class Vault : IDisposable
    {
        readonly SmEngine engine = new SmEngine();

        public Vault()
        {
            engine.Init("SmTeam32.ini");
            Session = engine.CreateSession("", engine.ConfigurationName);
            Session.OpenDatabaseConnection(engine.Databases[0].Alias, engine.Databases[0].Password, true);
            Session.UserLogin("reqadmin", "reqadmin");
        }

        public SmSession Session { get; private set; }

        /// <summary>The object of that class with that TDM_ID.</summary>
        public ISmObject Find(string className, string id, string attributeName = "TDM_ID")
        {
            SmQuery query = Session.ObjectStore.NewQuery();
            query.QueryDefinition.Roles.Add(Session.MetaInfo.get_SmClassByName(className).ClassId, "F");
            query.QueryDefinition.Select.Add("CLASS_ID", "F", false);
            query.QueryDefinition.Select.Add("OBJECT_ID", "F", false);
            query.QueryDefinition.Where.Add("", attributeName, "=", id, false, "F");
            query.Run();
            return query.RecordCount == 0 ? null : Session.ObjectStore.ObjectFromData(query.QueryResult.GetRecord(0), true);
        }

        /// <summary>A record list of the objects, as the host's selection.</summary>
        public SmRecordList Records(params ISmObject[] objects)
        {
            var records = new SmRecordList();
            foreach (ISmObject smObject in objects)
                records.AddRecord(smObject.Data);
            return records;
        }

        /// <summary>Runs SQL on the vault database (values as @p0, @p1, ...) for what the API cannot make.</summary>
        public void Execute(string sql, params object[] values)
        {
            object db = typeof(ISmSession).GetField("Db", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(Session);
            db.GetType().GetMethod("Execute", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(db, new object[] { sql, values });
        }

        public void Dispose() => engine.Terminate();
    }

    /// <summary>Runs an add-in call as the host does (pumping until its forms have closed) while
    /// answering its dialogs as a user: file dialogs get the next of the given file names, message
    /// boxes are read and closed, other forms go to the answer (on their thread) until it says done.
    /// A file dialog still open 10 s after its answer is closed (cancelled); one shown off the
    /// caller's thread is noted among the messages.</summary>
    public static class Dialogs
    {
        public static List<string> Run(Action call, params string[] fileNames) => Run(call, null, fileNames);

        public static List<string> Run(Action call, Func<Form, bool> answer, params string[] fileNames)
        {
            var messages = new List<string>();
            var files = new Queue<string>(fileNames);
            var handled = new HashSet<Form>();
            var answered = new Dictionary<Form, DateTime>();
            Thread caller = Thread.CurrentThread;
            bool done = false;
            var watcher = new Thread(() =>
            {
                while (!Volatile.Read(ref done))
                {
                    Thread.Sleep(100);
                    Form[] forms;
                    try
                    {
                        forms = System.Windows.Forms.Application.OpenForms.Cast<Form>().ToArray();
                    }
                    catch (Exception)
                    {
                        continue;
                    }
                    foreach (Form form in forms)
                    {
                        if (form == null || !form.IsHandleCreated || !form.Visible)
                            continue;
                        DateTime at;
                        if (answered.TryGetValue(form, out at) && DateTime.Now - at > TimeSpan.FromSeconds(10) && answered.Remove(form))
                            form.BeginInvoke((Action)form.Close);
                        if (handled.Contains(form))
                            continue;
                        string type = form.GetType().Name;
                        if (type == "MessageBoxForm")
                        {
                            handled.Add(form);
                            lock (messages)
                                messages.Add((string)Field(form, "msgbox_text"));
                            form.BeginInvoke((Action)form.Close);
                        }
                        else if (type == "DialogForm")
                        {
                            handled.Add(form);
                            object dialog = Field(form, "owner");
                            string file = files.Dequeue();
                            answered[form] = DateTime.Now;
                            form.BeginInvoke((Action)(() =>
                            {
                                if (Thread.CurrentThread != caller)
                                    lock (messages)
                                        messages.Add("A file dialog shown off the caller's thread");
                                ((ComboBox)Field(dialog, "fileNameComboBox")).Text = file;
                                ((Button)Field(dialog, "openSaveButton")).PerformClick();
                            }));
                        }
                        else if (answer != null && (bool)form.Invoke(answer, form))
                        {
                            handled.Add(form);
                        }
                    }
                }
            });
            watcher.IsBackground = true;
            watcher.Start();
            SynchronizationContext previous = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            try
            {
                int idleWorkers = AvailableWorkers();
                call();
                // While the add-in's background worker runs, this thread pumps as the host does: the
                // export's worker shows its save dialog and updates its form through this thread.
                for (int wait = 0; wait < 600 && AvailableWorkers() < idleWorkers; wait++)
                {
                    System.Windows.Forms.Application.DoEvents();
                    Thread.Sleep(100);
                }
                DateTime idleSince = DateTime.Now;
                while (DateTime.Now - idleSince < TimeSpan.FromSeconds(2))
                {
                    System.Windows.Forms.Application.DoEvents();
                    Thread.Sleep(20);
                    if (System.Windows.Forms.Application.OpenForms.Count > 0)
                        idleSince = DateTime.Now;
                }
            }
            finally
            {
                Volatile.Write(ref done, true);
                watcher.Join();
                SynchronizationContext.SetSynchronizationContext(previous);
            }
            lock (messages)
                return new List<string>(messages);
        }

        static int AvailableWorkers()
        {
            int workers, ports;
            ThreadPool.GetAvailableThreads(out workers, out ports);
            return workers;
        }

        public static object Field(object target, string name)
        {
            for (Type type = target.GetType(); type != null; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (field != null)
                    return field.GetValue(target);
            }
            return null;
        }
    }
}
