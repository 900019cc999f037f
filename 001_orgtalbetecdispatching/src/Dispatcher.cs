using System;
using System.Windows.Forms;
using System.Collections.Generic;

namespace org.talbetec.dispatching {

    /// <summary>
    /// The dispatcher class allows a user to execute commands on the ui thread.
    /// Notably, the dispatcher executes all commands on the ui thread so there will be no error when
    /// performing message and modifying elements.
    /// 
    /// To start using the dispatcher use the initDispatcher method when your application initializes. After the
    /// dispatcher has been initialized you can call the invoke method to execute a new command.
    /// </summary>
    public class Dispatcher {

        //Static Variables
        private static Timer timer;
        private static Queue<Task> tasks;
        private static Boolean initialized = false;

        /// <summary>
        /// Initializes the executor to start listening for commands
        /// to execute.
        /// </summary>
        /// <returns>True if successfully initialized</returns>
        public static Boolean InitDispatcher() {
            tasks = new Queue<Task>();
            if(timer != null) {
                timer.Stop();
            }
            timer = new Timer();
            timer.Interval = 1;
            timer.Tick += new EventHandler(timer_Tick);
            initialized = true;
            StartDispatcher();
            return true;
        }

        /// <summary>
        /// Resumes sending messages that have been invoked on
        /// the dispatcher.
        /// </summary>
        /// <exception cref="System.Exception">If the Dispatcher has not been initialized</exception>
        public static void StartDispatcher() {
            if (!initialized) {
                throw new System.Exception("Dispatcher has not been initialized! Call the " +
                    "initDispatcher function (once) when starting the application...");
            }
            timer.Start();
        }

        /// <summary>
        /// Pauses sending messages that have been invoked on
        /// the dispatcher. Commands can still be queued while
        /// the dispatcher is stopped.
        /// </summary>
        /// <exception cref="System.Exception">If the Dispatcher has not been initialized</exception>
        public static void StopDispatching() {
            if (!initialized) {
                throw new System.Exception("Dispatcher has not been initialized! Call the " +
                    "initDispatcher function (once) when starting the application...");
            }
            timer.Stop();
        }

        /// <summary>
        /// Sends all queued orders to be executed.
        /// </summary>
        private static void timer_Tick(Object sender, EventArgs e) {
            while (true) {
                Task order;
                lock (tasks) {
                    if (tasks.Count == 0) return;
                    order = tasks.Dequeue();
                }
                if (order != null) {
                    Delegate method = order.getMethod();
                    if (method != null) {
                        try {
                            method.DynamicInvoke(order.getArgs());
                        } catch (Exception ex) {
                            Console.WriteLine("An error occured while dispatching a message: " + ex.Message);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Invokes a new command on the dispatcher to
        /// be executed on the UI thread.
        /// </summary>
        /// <param name="method">the command to execute</param>
        public static void invoke(Action method) {
            invoke(new Task(method));
        }

        /// <summary>
        /// Invokes a new command on the dispatcher with a
        /// specified list of arguments corresponding with
        /// the specified method.
        /// </summary>
        /// <param name="method">the command to execute</param>
        /// <param name="args">the arguments for the command</param>
        public static void invoke(Delegate method, Object[] args) {
            invoke(new Task(method, args));
        }

        /// <summary>
        /// Invokes a task order on the dispatcher.
        /// </summary>
        /// <exception cref="System.Exception">If the Dispatcher has not been initialized</exception>
        /// <param name="order">the order to invoke</param>
        public static void invoke(Task order) {
            if (!initialized) {
                throw new System.Exception("Dispatcher has not been initialized! Call the " +
                    "initDispatcher function (once) when starting the application...");
            }
            lock (tasks) {
                tasks.Enqueue(order);
            }
        }

    }

    /// <summary>
    /// A Task object represents a command(method) to be executed by the dispatcher. 
    /// Each activation of the task is an instance of the Task class.
    /// </summary>
    public class Task {

        //Instance Variables
        private Delegate method;
        private Object[] args;

        /// <summary>
        /// Creates a new Task to invoke a specific method
        /// without needing any parameters.
        /// </summary>
        /// <param name="method">the method for the task to invoke</param>
        public Task(Action method) {
            this.method = method;
            args = null;
        }

        /// <summary>
        /// Creates a new Task to invoke a specific method
        /// with the corresponding list of arguments.
        /// </summary>
        /// <param name="method">the method for the task to invoke</param>
        /// <param name="args">the argument for the method</param>
        public Task(Delegate method, Object[] args) {
            this.method = method;
            this.args = args;
        }

        /// <summary>
        /// Returns the method the task will invoke
        /// </summary>
        /// <returns>the method the task will invoke</returns>
        public Delegate getMethod() {
            return method;
        }

        /// <summary>
        /// Returns this task's argument set.
        /// </summary>
        /// <returns>the arguments of this task</returns>
        public Object[] getArgs() {
            return args;
        }
    }
}
