/*
 * Exception types for an unavailable source, an unavailable destination and a failed
 * synchronization. They are nested in a plain class, so callers name them as
 * CustomExceptions.SourceNotAvailableException and so on.
 */
using System;

namespace JaldaRel.PstBackup.Data {
    public class CustomExceptions {
        public class SourceNotAvailableException : Exception {
            public SourceNotAvailableException(string message)
                : base(message) {
            }
        }

        public class DestinationNotAvailableException : Exception {
            public DestinationNotAvailableException(string message)
                : base(message) {
            }
        }

        public class SynchronizationException : Exception {
            public SynchronizationException() {
            }

            public SynchronizationException(string message)
                : base(message) {
            }

            /// <summary>
            /// Keeps the underlying exception as InnerException when a lower-level failure is
            /// rethrown as a synchronization error.
            /// </summary>
            public SynchronizationException(string message, Exception innerException)
                : base(message, innerException) {
            }
        }
    }
}
