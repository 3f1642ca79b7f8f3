using System;
using System.Resources;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;

namespace adtchkpt
{
    [StandardModule()]
    sealed class Module1
    {

        /* adtCheckpoint
         *
         * A command line tool to query and set checkpoints in adTempus
         * via the adTempus engine, for use where shell jobs are used.
         *
         * Usage: adtCheckpoint.exe [-qs] [-i instanceID] checkpoint1 [checkpoint2 [checkpoint3...]]
         *
         * With -q, the job's current checkpoint is read from the engine and
         * compared with the checkpoint arguments.  With -s, the job's checkpoint
         * is set.
         *
         * If using -q, returned code from the program is the index of the matched
         * checkpoint, or 0 if not found.
         *
         * If using -s, only the first checkpoint argument is used.
         *
         */
        
        private static String instanceOID;
        private static CheckpointAction action =
                     adtchkpt.Module1.CheckpointAction.caUnknown;
        private static Collection checkpoints = new Collection();
        /// <summary>
        /// caUnknown is 0 so the default value means no action chosen.
        /// </summary>
        public enum CheckpointAction :int
        {
            caUnknown,
            caSet,
            caQuery
        }

        // main entry point for the app
        [STAThread]
        public static int Main(String[] args)
        {
            action = CheckpointAction.caUnknown;

            // Exits with 0, the same code as a query miss.
            if (args.Length == 0)
            {
                ShowUsage();
                return 0;
            }


            int RetCode=0;
            // get the instance GUID from the environment
            try
            {
                // The scheduler supplies this variable; an explicit -i parsed afterwards overrides
                // it.
                instanceOID = Environment.GetEnvironmentVariable("ADJobInstance");
            }
            catch (Exception)
            {
            }
            finally
            {
            }

            // Process the rest of the command line...
            if (ProcessArgs(args) == false)
                return 0;

            // check for Empty orphaned parameters.
            if (checkpoints.Count == 0)
            {
                ShowUsage();
                return 0;
            }

            // Execution continues after the warning, so the engine call is still made with an
            // empty or null instance ID.
            if (string.IsNullOrEmpty(instanceOID))
            {
                Console.WriteLine("");
                Console.WriteLine("Program is not being run by adTempus.");
                Console.WriteLine("");
                ShowUsage();
            }

            Console.WriteLine("Instance ID is "+instanceOID);

            // Without -q or -s the action stays caUnknown and only usage is printed, even when
            // checkpoints were given.
            switch (action)
            {
                case CheckpointAction.caUnknown:
                    ShowUsage();
                    return 0;

                case CheckpointAction.caQuery:
                    return QueryCheckpoint();

                case CheckpointAction.caSet:
                    return SetCheckpoint();
            }

            return RetCode;
        }



        // Functions/Subs

        //
        private static void ShowUsage()
        {
            // The usage text lives in the embedded resource adtchkpt.resource1 under the key
            // usage; renaming either breaks this lookup.
            ResourceManager resources =
                                new ResourceManager("adtchkpt.resource1",
                                                    typeof(adtchkpt.Module1)
                                                       .Assembly);

            String usage = resources.GetString("usage");

            Console.WriteLine("");
            Console.Write(usage);
        }


        private static bool ProcessArgs(String[] args)
        {

            // no args, show usage and return false.
            if (args.Length == 0)
            {
                ShowUsage();
                return false;
            }


            int i;
            String CurrArg;

            for (i = 0; i <= args.Length - 1; i++)
            {

                CurrArg = args[i];


                // Are we dealing with a commandline option?
                // these are options starting with a -  or /
                if ((CurrArg.Length > 0) &&
                    ((CurrArg.ToCharArray()[0] == '-') |
                     (CurrArg.ToCharArray()[0] == '/')))
                {

                    int j;
                    // treat '-' and '/' the same
                    for (j = 1; j <= CurrArg.ToCharArray().Length - 1; j++)
                    {
                        // Letters are case-insensitive and may be combined, as in -qs; when both Q
                        // and S appear, the last one read decides the action.
                        switch (char.ToUpper(CurrArg.ToCharArray()[j]))
                        {
                            case 'Q':   // Query engine for checkpoint
                                action = CheckpointAction.caQuery;
                                break;

                            case 'S':   // Set Checkpoint value.
                                action = CheckpointAction.caSet;
                                break;

                            case 'I':   // use instance ID?
                                // we need another param to be the instance ID, unless it's at the
                                // end of the params list..
                                if (i >= args.GetUpperBound(0))
                                {
                                    // we have an orphan, ignore it..
                                }
                                else
                                {
                                    // ok, there are more params, so take the instance ID
                                    instanceOID = args[i + 1];
                                    // Skipping the consumed value keeps the instance ID from also
                                    // being added as a checkpoint candidate.
                                    i += 1; // bump i so we skip the next args elt..
                                }
                                break;

                            // Returning false makes Main exit with 0 without running any action.
                            case '?':   // Don't consider '?' to be an error, just show usage.
                                ShowUsage();
                                return false;

                            default:
                                // invalid option...
                                Console.WriteLine("Invald Option[{0}]", CurrArg.ToCharArray()[j]);
                                break;
                        }
                    }
                }
                else
                {
                    // Anything not starting with - or / is a candidate, including values meant for
                    // options that were not recognised.
                    checkpoints.Add(args[i], null, null, null);
                }


            }

            return true;
        }




        private static int QueryCheckpoint()
        {
            String checkpoint;
            int i;
            RenroTia.adTempus.Server.Engine eng;
            try
            {
                eng = new RenroTia.adTempus.Server.EngineClass();
                Console.WriteLine("Connected to engine");

                checkpoint = eng.GetJobCheckpoint(instanceOID);
                Console.WriteLine("Checkpoint is "+checkpoint);

                // Candidates are tried in command-line order and the first match wins, so a
                // duplicate candidate only ever reports its earlier position.
                for (i=1; i<=checkpoints.Count; i++)
                {
                    // Checkpoint numbers returned as the exit code are 1-based because the VB
                    // Collection indexes from 1; 0 is reserved for no match and for errors, so a
                    // job cannot tell an engine failure from a miss. Comparison is text,
                    // case-sensitive (last argument false).
                    if (Operators.ConditionalCompareObjectEqual(checkpoint, checkpoints[i], false))
                    {
                        Console.WriteLine("Matches candidate "+Conversions.ToString(i));
                        return(i);
                    }
                }
                Console.WriteLine("No match");
                return 0;
            }
            catch(System.Runtime.InteropServices.COMException ex)
            {
                System.Runtime.InteropServices.COMException excep = ex;
                // The HRESULT is printed in hex to match how COM error codes are usually listed.
                Console.WriteLine("Error: "+excep.Message+" (0x"+Conversion.Hex(excep.ErrorCode)+")");
                return 0;
            }
            catch(Exception ex)
            {
                Exception excep = ex;
                Console.WriteLine("Error: "+excep.Message);
                return 0;
            }
            finally
            {
            }
        }


        private static int SetCheckpoint()
        {
            RenroTia.adTempus.Server.Engine eng;
            try
            {
                eng = new RenroTia.adTempus.Server.EngineClass();
                Console.WriteLine("Connected to engine");

                Console.WriteLine("Setting checkpoint to "+checkpoints[1]);
                // Only the first checkpoint argument is sent; any further ones are ignored for -s.
                eng.SetJobCheckpoint(instanceOID, Conversions.ToString(checkpoints[1]));
                Console.WriteLine("Checkpoint set");
                // Success returns 1 so a caller can tell a set apart from the 0 returned on any
                // error.
                return 1;
            }
            catch(System.Runtime.InteropServices.COMException ex)
            {
                System.Runtime.InteropServices.COMException excep = ex;
                Console.WriteLine("Error: "+excep.Message+" (0x"+Conversion.Hex(excep.ErrorCode)+")");
                return 0;
            }
            catch(Exception ex)
            {
                Exception excep = ex;
                Console.WriteLine("Error: "+excep.Message);
                return 0;
            }
            finally
            {
            }
        }
    }
}
