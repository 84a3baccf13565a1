/*
 * Watches a WMI namespace for two event classes and prints each event as it arrives. It also
 * prints every ASPNET_Counters instance once at startup and again on each Enter, until Q is typed
 * or input ends. Events and counters share DumpManagementObject, so event output can appear while
 * the loop waits for input.
 */
using System;
using System.Management;

namespace RenreBex.InstrumentedHttpModule {
  class TestingConsole {
    [STAThread]
    static void Main(string[] args) {
	  // start watcher for ErrorEvent
      ManagementEventWatcher errorEventWatcher = new ManagementEventWatcher(@"\\.\root\RenreBex\InstrumentedHttpModule", "SELECT * FROM ASPNET_ErrorEvent");
      errorEventWatcher.EventArrived += new EventArrivedEventHandler(DumpEvent);
      errorEventWatcher.Start();

	  // start watcher for ExcessivelyLongRequestEvent
      ManagementEventWatcher longRequestWatcher = new ManagementEventWatcher(@"\\.\root\RenreBex\InstrumentedHttpModule", "SELECT * FROM ASPNET_ExcessivelyLongRequestEvent");
      longRequestWatcher.EventArrived += new EventArrivedEventHandler(DumpEvent);
      longRequestWatcher.Start();

	  // main loop executed until 'Q' entered at the console     
      for (string input = ""; input != null && input.ToUpper() != "Q"; input = Console.ReadLine()) {
        DumpCounters();
        Console.WriteLine("\nPress Enter to display fresh ASPNET_Counters or Q,Enter for Exit.");
      }
    } // Main

    private static void DumpCounters() {
      using (ManagementObjectSearcher managementObjectSearcher = new ManagementObjectSearcher(@"\\.\root\RenreBex\InstrumentedHttpModule", "SELECT * FROM ASPNET_Counters")) {
        foreach (ManagementObject managedObject in managementObjectSearcher.Get())
          DumpManagementObject(managedObject);
      }
    } // DumpCounters

    private static void DumpEvent(object sender, EventArrivedEventArgs e) {
      ManagementBaseObject managedObject = e.NewEvent;
      DumpManagementObject(managedObject);
    } // DumpEvent

    private static void DumpManagementObject(ManagementBaseObject managedObject) {
      System.Text.StringBuilder stringBuilder = new System.Text.StringBuilder();
      stringBuilder.Append("\n=====");
      // The __CLASS system property supplies the WMI class name as the header, telling event dumps
      // apart from counter dumps.
      stringBuilder.Append(managedObject.SystemProperties["__CLASS"].Value);
      stringBuilder.Append("=====\n");
      foreach (PropertyData propertyData in managedObject.Properties) {
        // Every property, including the last, gets a trailing ", ". A null value concatenates as
        // empty text.
        stringBuilder.Append(propertyData.Name + "=" + propertyData.Value + ", ");
      } // foreach
      Console.WriteLine(stringBuilder.ToString());
    } // DumpManagementObject
  } // TestingConsole
} // RenreBex.InstrumentedHttpModule
