/*
 * Shares one DbTransaction per DbConnection across nested Transaction instances. The first
 * instance created for a connection begins the database transaction and registers itself in a
 * static, locked dictionary. Later instances created while it is registered only point at it.
 * GetTransaction hands out the active DbTransaction. Only the owner commits, and only if it called
 * Commit and no nested instance was disposed before it without calling Commit.
 */
using System.Collections.Generic;
using System.Data.Common;

namespace TeltaZo
{
    public class Transaction : System.IDisposable
    {
        /// <summary>
        /// Keyed by connection and holding only the owning instance, so a new owner can start only
        /// after the current owner's Dispose removes its entry.
        /// </summary>
        private static readonly Dictionary<DbConnection, Transaction> transactions = new Dictionary<DbConnection, Transaction>();
        private DbTransaction transaction;

        private DbConnection connection;
        private bool use_global_lock;
        private bool commited;
        private bool root;

        private bool global_lock;
        /// <summary>
        /// The owning instance: this for the owner, otherwise whichever instance was registered at
        /// construction. Dispose records uncommitted exits on it.
        /// </summary>
        private Transaction real;

        public Transaction(DbConnection connection, bool useGlobalLock = false)
        {
            this.connection = connection;
            this.commited = false;
            lock (Transaction.transactions)
            {
                if (!Transaction.transactions.ContainsKey(connection))
                {
                    this.transaction = connection.BeginTransaction();
                    this.global_lock = true;
                    Transaction.transactions[connection] = this;
                    real = this;
                }
                else real = Transaction.transactions[connection];
            }
        }

        #region IDisposable Members

        public void Dispose()
        {
            // Disposing without committing marks the owner's root flag true; once true it stays
            // true for the rest of the owner's life.
            real.root = commited == false || real.root;

            if (global_lock)
            {
                lock (Transaction.transactions)
                {
                    try
                    {
                        bool removed = Transaction.transactions.Remove(connection);
                        if (transaction != null)
                        {
                            // Commit runs only when the owner called Commit and root is still
                            // false. For example, if nested B is disposed without Commit, owner
                            // A.root becomes true, so A's Dispose only disposes the DbTransaction.
                            if (commited && !root) transaction.Commit();
                            transaction.Dispose();
                        }
                    }
                    catch
                    {
                        throw;
                    }
                    finally
                    {
                        // Cleared even when commit or dispose throws; those exceptions are
                        // passed on to the caller.
                        transaction = null;
                    }
                }
            }
            if (use_global_lock)
            {
                use_global_lock = false;
            }
        }

        #endregion

        public static DbTransaction GetTransaction(DbConnection connection)
        {
            lock (Transaction.transactions)
            {
                Transaction uniqueTransaction = ReflectUti.GetOrDefault<DbConnection, Transaction>(
                                                Transaction.transactions, connection, null);

                // Null when no Transaction currently owns this connection.
                return (uniqueTransaction != null) ? uniqueTransaction.transaction : null;
            }
        }


        public void Commit()
        {
            commited = true;
        }
    }
}
