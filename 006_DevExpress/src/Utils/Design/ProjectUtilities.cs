/*
 * Reports whether an exception is one of four critical kinds; SvgImageEditorViewModel rethrows
 * such failures while loading SVG files, except out-of-memory.
 */
using System;
using System.Threading;

namespace DevExpress.Utils.Design {
    public static class ProjectUtilities {
        public static bool IsCriticalException(Exception ex) {
            return ex is NullReferenceException || ex is StackOverflowException || ex is OutOfMemoryException || ex is ThreadAbortException;
        }
    }
}
