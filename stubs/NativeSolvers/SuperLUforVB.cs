// Stand-in for superLUforVB.dll (native SuperLU wrapper): the same sparse solve, handed on to the sparse LU of CSparse.
using System.Linq;
using CSparse;
using CSparse.Double.Factorization;
using CSparse.Storage;

namespace NativeSolvers
{
    public static class SuperLUforVB
    {
        /// <summary>
        /// Solves A x = rhs. A is column-compressed and zero-based: column j holds the entries
        /// xa[j] to xa[j+1]-1 with rows asub and values a. The solution replaces rhs. Returns 0.
        /// </summary>
        public static int SuperLUsolve(double[] a, double[] rhs, int[] asub, int[] xa, int nnz, int n)
        {
            var A = new CoordinateStorage<double>(n, n, nnz);
            for (int j = 0; j < n; j++)
                for (int k = xa[j]; k < xa[j + 1]; k++)
                    A.At(asub[k], j, a[k]);
            var lu = SparseLU.Create(CSparse.Double.SparseMatrix.OfIndexed(A), ColumnOrdering.MinimumDegreeAtPlusA, 1.0);
            var x = new double[n];
            lu.Solve(rhs.Take(n).ToArray(), x);
            for (int i = 0; i < n; i++) rhs[i] = x[i];
            return 0;
        }
    }
}
