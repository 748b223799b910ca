/*
 * Applies project-wide look-and-feel settings and adds library references to a project. Apply
 * takes the project from the service provider and clears the default look-and-feel's modified
 * flag. It then refreshes the root component of each open designer window belonging to that
 * project. When bonus skins are requested, it adds them as a NuGet package on .NET Core or as an
 * assembly reference otherwise. Two converter services make a project use the library: one
 * installs NuGet packages whose version PackageHelper reads from package file names in the local
 * package directory, the other references a fixed set of assemblies.
 */
using DevExpress.LookAndFeel;
using DevExpress.LookAndFeel.Design;
using System;
using DevExpress.VisualStudioInterop.Base;
using System.Collections.Generic;
using DevExpress.Utils.Extensions;
using System.Collections.ObjectModel;
using System.Linq;
using DevExpress.VisualStudioInterop.Base.Helpers;
using DevExpress.Utils;
using System.Text.RegularExpressions;

namespace DevExpress.Utils.Design {
    sealed class DefaultProjectLookAndFeelService : IProjectLookAndFeelService {
        readonly IServiceProvider serviceProvider;

        public DefaultProjectLookAndFeelService(IServiceProvider serviceProvider) {
            this.serviceProvider = serviceProvider;
        }

        void IProjectLookAndFeelService.Apply(WinFormsProjectSettings settings) {
            // Without an IProject service the call does nothing.
            IProject sharedProject = serviceProvider.GetService<IProject>();
            if(sharedProject != null)
                Apply(sharedProject, settings);
        }

        void Apply(IProject project, WinFormsProjectSettings settings) {
            ResetLookAndFeelModifiedFlag();
            UpdateDesigners(project);
            UpdateProjectReferenceList(project, settings);
        }

        void ResetLookAndFeelModifiedFlag() {
            Default.ResetUserLookAndFeelModified();
        }

        void UpdateDesigners(IProject project) {
            var windows = CollectDesignerWindows(project);
            if(windows.Count != 0)
                windows.ForEach(x => {
                    // Each matching window's designer host root component is refreshed with the
                    // current default look-and-feel.
                    Default.UpdateDesignTimeLookAndFeelEx(DTEUtils.GetDesignerHost(x).RootComponent);
                });
        }

        void UpdateProjectReferenceList(IProject project, WinFormsProjectSettings settings) {
            if(settings.RegisterBonusSkins) {
                // Any failure while adding the package or the reference is swallowed, so Apply
                // still returns normally.
                try{
                    if(NETCoreUtils.IsNETCore()) {
                        // The version comes from the local package directory and may be null when
                        // no matching package file is found.
                        NETCoreVsWinFormsProjectConverterService.InstallPackage(PackageHelper.GetBonusPackage());
                    } else {
                        EnsureAssemblyReference(project, "DevExpress.BonusSkins.v24.1, Version=24.1.4.0, Culture=neutral, PublicKeyToken=b88d1754d700e49a");
                    }
                }catch{
                }
            }
        }

        /// <summary>
        /// Keeps only designer windows whose project's underlying object is the same as this
        /// project's, so designers of other projects in the solution are left alone. Windows whose
        /// Project reads as null are skipped.
        /// </summary>
        ReadOnlyCollection<IWindow> CollectDesignerWindows(IProject project) {
            var windows = new List<IWindow>(64);
            var dteWindows = project.DTE.Windows;
            foreach(IWindow window in dteWindows) {
                var windowProject = window.GetValueSafe(x => x.Project, null);
                if(windowProject != null && windowProject.Object == project.Object && DTEUtils.IsDesignerWindow(window))
                    windows.Add(window);
            }
            return new ReadOnlyCollection<IWindow>(windows);
        }

        static void EnsureAssemblyReference(IProject project, string assemblyName) {
            ProjectHelper.EnsureAssemblyReference(project, assemblyName, true);
        }

        UserLookAndFeelDefault Default {
            get { return (UserLookAndFeelDefault)UserLookAndFeel.Default; }
        }
    }

    sealed class NETCoreVsWinFormsProjectConverterService : IVsWinFormsProjectConverterService {
        void IVsWinFormsProjectConverterService.ToDevExpressProject() {
            InstallPackage(PackageHelper.GetPackageId(), PackageHelper.GetPackageVersion());
        }
        bool IVsWinFormsProjectConverterService.IsDevExpressProject() {
            var activeProject = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject();
            // A project counts as using the library if either package id is referenced or is among
            // its installed packages.
            return IsReferencesExists(activeProject) || IsDevExpressProjectCore(activeProject);
        }
        bool IsReferencesExists(IProject activeProject) {
            foreach(var packageId in PackageHelper.GetDevExpressPackages()) {
                if(ProjectHelper.IsReferenceExists(activeProject, packageId))
                    return true;
            }
            return false;
        }
        bool IsDevExpressProjectCore(IProject activeProject) {
            var packages = activeProject.Tools.GetInstalledPackages();
            // This set lookup compares ids with exact case, unlike the case-insensitive check in
            // InstallPackage.
            var dxPackages = new HashSet<string>(PackageHelper.GetDevExpressPackages());
            return packages.Any(x => dxPackages.Contains(x.Id));
        }
        internal static void InstallPackage(string projectID, string version) {
            InstallPackage(new PackageProject(projectID, version));
        }
        internal static void InstallPackage(PackageProject project) {
            try{
                var projectId = project.ProjectId;
                // A null or empty id installs nothing.
                if(string.IsNullOrEmpty(projectId))
                    return;
                var activeProject = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject();
                var packages = activeProject.Tools.GetInstalledPackages();
                // Installs only when no installed package has the same id, ignoring case, so
                // repeated calls don't reinstall. The local package directory is passed to the
                // install call, and any failure is swallowed.
                if(!packages.Any(x => projectId.Equals(x.Id, StringComparison.OrdinalIgnoreCase))) {
                    activeProject.Tools.InstallPackage(projectId, project.Version, false, Data.Utils.Registry.DXSystemSettings.GetNuGetPackagesDirectory());
                }
            }catch {
            }
        }
    }
    /// <summary>
    /// Immutable id and version pair. The constructor overwrites the empty default, so Version may
    /// be null.
    /// </summary>
    class PackageProject {
        string projectId;
        string version = string.Empty;
        public PackageProject(string projectId, string version) {
            this.projectId = projectId;
            this.version = version;
        }
        public string ProjectId => projectId;
        public string Version => version;
    }
    public static class PackageHelper {
        public static string GetPackageId() {
            return "DevExpress.Win.Design";
        }
        public static string[] GetDevExpressPackages() {
            return new[]{ GetPackageId(), "DevExpress.Win.Dashboard.Design" };
        }
        public static string GetPackageVersion() {
            return GetPackageVersionInRelease();
        }
        internal static PackageProject GetBonusPackage() {
            return new PackageProject("DevExpress.Win.BonusSkins", GetPackageVersion());
        }
        /// <summary>
        /// Takes the first file in the local package directory whose name starts with the design
        /// package id and a dot. It returns the version parsed from that name, or null when no file
        /// exists or the name doesn't fit the pattern.
        /// </summary>
        static string GetPackageVersionInRelease() {
            var path = System.IO.Directory
                .GetFiles(Data.Utils.Registry.DXSystemSettings.GetNuGetPackagesDirectory(), $"{GetPackageId()}.*")
                .FirstOrDefault();
            if(string.IsNullOrEmpty(path))
                return null;
            var fileName = System.IO.Path.GetFileName(path);
            var match = PackageVersionRegex.Match(fileName);
            if(!match.Success)
                return null;
            return match.Groups["Version"].Value;
        }
        static string GetPackageVersionInDebug() {
            var versionParts = AssemblyInfo.Version.Split('.');
            if(versionParts.Length == 4 && versionParts[3] != "0")
                return $"{versionParts[0]}.{versionParts[1]}.{versionParts[2]}-pre-{versionParts[3]}";
            if(versionParts.Length >= 3) {
                return $"{versionParts[0]}.{versionParts[1]}.{versionParts[2]}";
            }
            return "24.1";
        }

        /// <summary>
        /// The greedy prefix makes Version start at the last two-digit, dot, digit, dot, digit run
        /// before .nupkg, and case is ignored. For example, DevExpress.Win.Design.12.3.4-pre.nupkg
        /// gives 12.3.4-pre.
        /// </summary>
        static readonly Regex PackageVersionRegex = new Regex(@"^DevExpress\..*(?<Version>\d\d\.\d\.\d.*)\.nupkg$", RegexOptions.Compiled | RegexOptions.IgnoreCase);
    }

    /// <summary>
    /// Converts a project by referencing the assemblies of six fixed types. The assembly list is
    /// built once in the constructor, while the project is resolved lazily on first use.
    /// </summary>
    sealed class DefaultVsWinFormsProjectConverterService : IVsWinFormsProjectConverterService {
        readonly IServiceProvider host;
        readonly System.Reflection.Assembly[] assemblies;
        readonly Lazy<IProject> projectLazy;

        public DefaultVsWinFormsProjectConverterService(IServiceProvider host) {
            this.host = host;
            projectLazy = new Lazy<IProject>(() => DTEUtils.GetProject(this.host, true));
            assemblies = BuildAssemblyList();
        }

        void IVsWinFormsProjectConverterService.ToDevExpressProject() {
            try {
                // References are added by simple assembly name in array order. An exception from
                // one stops the remaining additions and is swallowed.
                Array.ForEach(assemblies, x => DevExpress.VisualStudioInterop.Base.Helpers.ProjectHelper.AddReference(projectLazy.Value, x.GetName().Name, true));
            }
            catch { }
        }

        bool IVsWinFormsProjectConverterService.IsDevExpressProject() {
            // Detection is left to DTEUtils, and this call resolves the project if that has not
            // happened yet.
            return DTEUtils.ContainsDevExpressReferences(projectLazy.Value);
        }

        static System.Reflection.Assembly[] BuildAssemblyList() {
            return new[]{ typeof(DevExpress.Data.IListAdapter).Assembly, typeof(DevExpress.Data.CurrencyDataController).Assembly, typeof(DevExpress.Drawing.DXImage).Assembly, typeof(DevExpress.XtraEditors.PanelControl).Assembly, typeof(DevExpress.XtraEditors.BaseEdit).Assembly, typeof(DevExpress.XtraBars.BarManager).Assembly };
        }
    }
}
