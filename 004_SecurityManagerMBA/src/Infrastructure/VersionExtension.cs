/*
 * Adds a Version extension that forwards to the WiX bootstrapper's Engine.NormalizeVersion, so
 * callers can write version.Normalize().
 */
using Microsoft.Tools.WindowsInstallerXml.Bootstrapper;
using System;
using System.Diagnostics.CodeAnalysis;

namespace SecurityManager.MBA.Infrastructure
{
    public static class VersionExtension
    {
        public static Version Normalize(this Version source)
        {
            return Engine.NormalizeVersion(source);
        }
    }
}
