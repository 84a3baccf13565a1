using System;
using System.Diagnostics;
using System.Threading;

namespace RunTest
{
  // Class for running a 'successful' test
  class TestScenarioRunner
  {
    /// <summary>
    /// Entry point of the scripted run; the steps only work in this order, since each one expects
    /// the app state left by the step before it.
    /// </summary>
    [STAThread]
    static void Main(string[] args)
    {
      int appId = 0;
      try
      {	
        Console.WriteLine("\nStart test scenario\n");
        Console.WriteLine("Launching app under test");

        //create process and start it
        using(Process p = Process.Start(@"..\..\..\WinApp\bin\Debug\WinApp.exe"))
        {
          appId = p.Id;
          p.WaitForInputIdle();
          //create controller and bind it to the main window of the started process
          WindowControllerLib.Controller winController = new WindowControllerLib.Controller(p.MainWindowHandle);

          Console.WriteLine("Finding textBox1, comboBox1, button1, listBox1");

          //now we create controller objects and bind it to specific sub windows by title first text box
          WindowControllerLib.Controller textBox1Controller1 = new WindowControllerLib.Controller(winController.PtrToWindow , IntPtr.Zero, null, "<enter color>");           
         
          //combo box and
          WindowControllerLib.Controller comboBox1Controller1 = new WindowControllerLib.Controller(winController.PtrToWindow, 1);
          
          //finally button
          WindowControllerLib.Controller button1Controller1 = new WindowControllerLib.Controller(winController.PtrToWindow, IntPtr.Zero, null, "button1");          
          
          //finally list box
          WindowControllerLib.Controller listBox1Controller1 = new WindowControllerLib.Controller(winController.PtrToWindow, 3);
                        
          //validate if all pointers established correctly
          if(!textBox1Controller1.IsValid)  throw new Exception("Pointer to textBox1 not found"); 
          // Index 1 and index 3 are taken to be the combo box and list box, so these checks are
          // what catch a changed control order in the app.
          if(!comboBox1Controller1.IsValid) throw new Exception("Pointer to comboBox1 not found");
          if(!button1Controller1.IsValid) throw new Exception("Pointer to button1 not found");
          if(!listBox1Controller1.IsValid) throw new Exception("Pointer to listBox1 not found");

          Console.WriteLine("All controls found");
          Console.WriteLine("Clicking button1");

          //click on the button to raise MessageBox
          button1Controller1.ClickOn();
          Console.WriteLine("\nLooking for Message Box");

          //setup needed variables for the MessageBox handling
          WindowControllerLib.Controller msgBoxController = null;
          // The "Error" box is looked for every 100 ms, for 10 s at the most.
          bool found = false;
          int tries = 0;

          //loop to find MessageBox with title "Error"
          while(!found)
          {
            if(++tries > 100) throw new Exception("Message Box \"Error\" not found");
		    //now we create a controller object and bind it to the top level window "Error"
		    msgBoxController = new WindowControllerLib.Controller(null, "Error");

          //if the pointer is not valid -> MessageBox has not been raised yet
          if(msgBoxController.PtrToWindow == IntPtr.Zero)
          {
            Console.WriteLine("Message Box window not found yet . . . ");
            Thread.Sleep(100);
          }
          else
          {
            //if pointer valid we update our  variables
            Console.WriteLine("Message Box window found with ptr = " + msgBoxController.PtrToWindow);
            found = true;                                                                             
          }
        }

        Console.WriteLine("Clicking away Message Box");
        // Waits so the box is fully shown before its first child is looked up and clicked as the
        // OK button.
        Thread.Sleep(1000);

        //Now we create controller for the msgBox
        WindowControllerLib.Controller msgBoxController2 = new WindowControllerLib.Controller(msgBoxController.PtrToWindow , 1);

        // Now ok button has been identified so we can use it for clicking on it
        msgBoxController2.ClickOn();

        Console.WriteLine("\nTyping 'red' and 'blue' to app");

        //identified text box is used for typing in a string as if a human was typing it in.
        textBox1Controller1.SendChars("red");

        //identified combo box to select the 'blue' listed item
        comboBox1Controller1.ClickOn();
        // The combo box is clicked first so that the typed text goes to it and not to the text
        // box.
        comboBox1Controller1.SendChars("blue");

        Console.WriteLine("Clicking button1");

        //small pause followed by another click to the button - make purple of red and blue
        Thread.Sleep(750);
        // Second click on the same button; this time both inputs are set, so the app mixes the
        // colours and does not raise the error.
        button1Controller1.ClickOn();

        //small pause then checking list box for text purple
        Thread.Sleep(750);
        Console.WriteLine("Checking listBox1 for 'purple'");
        // ListBoxFindString returns -1 when no item contains this text, and that case counts as a
        // fail.
        int index = listBox1Controller1.ListBoxFindString("Result is purple");

       //if index == -1 -> error otherwise success
        if(index == -1) { Console.WriteLine("\nTest scenario result = *FAIL*"); Environment.ExitCode = 1; }
        else          Console.WriteLine("\nTest scenario result = Pass");

        //now we will attempt exit the app by sending the menu File-Exit command.
        //we do not want the message box to appear this time so instead of using Form1_Closing event we use Exit menu item instead.

        Console.WriteLine("\nExiting app in 3 seconds . . . ");
        // Leaves the result visible in the app for three seconds before it is closed.
        Thread.Sleep(3000);           

        //call Menu-Exit command to close form - this can fail 
        winController.FormExitApp(0,0);
        Console.WriteLine("\nEnd test scenario");
         }     
      }
      catch(Exception exc)
      {
        // Any failure above is printed, ends the run with exit code 1 and closes the app if it
        // was started.
        Console.WriteLine("Fatal error: " + exc.Message);
        Environment.ExitCode = 1;
        if(appId != 0)
          try { Process.GetProcessById(appId).Kill(); } catch(ArgumentException) { } // already gone
      }
    }
  }
}
