/*
 * Lists the screens the main installer window can show, with fixed values from 0 (Licence) to 5
 * (Error).
 */
using System;
using System.Security.Cryptography.X509Certificates;

namespace SecurityManager.MBA.ViewModels
{
    public enum MainWindowStage
    {
        Licence = 0,
        Install = 1,
        Progress = 2,
        Finish = 3,
        Modify = 4,
        Error = 5
    }
}
