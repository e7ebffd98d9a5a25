using System;
using System.Collections.Specialized;
using System.Text.RegularExpressions;

namespace Garvalor.Utils.Commandline
{
   public class Arguments
   {
      // Variables
      StringDictionary Parameters;

      // Constructor
      public Arguments(string[] Args)
      {
         Parameters = new StringDictionary();
         // Leading -, -- or / and any = or : act as separators, with at most 3 parts. "/param3:x"
         // gives "", "param3", "x", so the part count below tells a bare value (1), a bare name
         // (2) and name-with-value (3) apart.
         Regex Spliter = new Regex(@"^-{1,2}|^/|=|:",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

         // Strips one optional quote from each end. The lazy group stops before a final quote only
         // because of the $ anchor.
         Regex Remover = new Regex(@"^['""]?(.*?)['""]?$",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

         string LastParameter = null;
         string[] Parts;

         // Valid parameters forms:
         // {-,/,--}param{ ,=,:}((",')value(",'))
         // Examples: 
         // -param1 value1 --param2 /param3:"Test-:-work" 
         //   /param4=happy -param5 '--=nice=--'
         foreach (string Txt in Args)
         {
            // Look for new parameters (-,/ or --) and a
            // possible enclosed value (=,:)
            Parts = Spliter.Split(Txt, 3);

            switch (Parts.Length)
            {
                // Found a value (for the last parameter 
                // found (space separator))
                case 1:
                    // A value with no parameter waiting for it is dropped.
                    if (LastParameter == null)
                        continue;

                    // The first occurrence of a name wins, and later values for it are ignored.
                    if (!Parameters.ContainsKey(LastParameter))
                    {
                        Parts[0] = Remover.Replace(Parts[0], "$1");
                        Parameters.Add(LastParameter, Parts[0]);
                    }
                    LastParameter = null;
                    break;

                // Found just a parameter
                case 2:
                    // The last parameter is still waiting. 
                    // With no value, set it to true.
                    if (LastParameter != null)
                    {
                        // The previous name had no value, so it becomes a flag with "true".
                        if (!Parameters.ContainsKey(LastParameter))
                            Parameters.Add(LastParameter, "true");
                    }

                   LastParameter = Parts[1];
                   
                    break;

                // Parameter with enclosed value
                case 3:
                    // The last parameter is still waiting. 
                    // With no value, set it to true.
                    if (LastParameter != null)
                    {
                        if (!Parameters.ContainsKey(LastParameter))
                            Parameters.Add(LastParameter, "true");
                    }

                    LastParameter = Parts[1];

                    // Remove possible enclosing characters (",')
                    if (!Parameters.ContainsKey(LastParameter))
                    {
                        Parts[2] = Remover.Replace(Parts[2], "$1");
                        Parameters.Add(LastParameter, Parts[2]);
                    }

                    LastParameter = null;
                    break;
            }
         }

         // In case a parameter is still waiting
         if (LastParameter != null)
            if (!Parameters.ContainsKey(LastParameter))
               Parameters.Add(LastParameter, "true");
      }

        public string this[string Param]
        {
            get
            {
                // Returns null when the name was never given. StringDictionary keys are
                // case-insensitive.
                return (Parameters[Param]);
            }
        }
    }
}
