// Stand-in for pardFun.dll (native MKL Pardiso and sparse QR wrapper): the same calls, handed on to the sparse LU of
// CSparse and the dense QR of MathNet.Numerics.
using System.Collections.Generic;
using System.Linq;
using CSparse;
using CSparse.Double.Factorization;
using CSparse.Storage;
using MathNet.Numerics.LinearAlgebra.Double;

namespace NativeSolvers
{
    public static class PardFun
    {
        // factors kept between calls, keyed by the handle array the caller keeps (pt)
        private static readonly Dictionary<long[], SparseLU> factors = new Dictionary<long[], SparseLU>();

        /// <summary>
        /// A is the upper triangle of a symmetric matrix in one-based CSR (ia row pointers, ja columns).
        /// mode 0 factorizes and solves, 1 solves with the factors kept for pt, 2 releases them. Returns 0.
        /// </summary>
        public static int PardiSolveSymm(double[] rhs, double[] x, double[] a, long[] ia, long[] ja, long[] pt, long N, int mode)
        {
            lock (factors)
            {
                if (mode == 2) { factors.Remove(pt); return 0; }
                int n = (int)N;
                if (mode == 0 || !factors.ContainsKey(pt))
                {
                    var A = new CoordinateStorage<double>(n, n, 2 * a.Length);
                    for (int r = 0; r < n; r++)
                        for (int k = (int)ia[r] - 1; k < (int)ia[r + 1] - 1; k++)
                        {
                            int c = (int)ja[k] - 1;
                            A.At(r, c, a[k]);
                            if (c != r) A.At(c, r, a[k]);
                        }
                    factors[pt] = SparseLU.Create(CSparse.Double.SparseMatrix.OfIndexed(A), ColumnOrdering.MinimumDegreeAtPlusA, 1.0);
                }
                factors[pt].Solve(rhs.Take(n).ToArray(), x);
            }
            return 0;
        }

        /// <summary>
        /// Least squares solve of the zero-based CSR matrix (ia row pointers, ja columns) against b; x gets one
        /// value per column. Returns 0.
        /// </summary>
        public static int QRfactorMKL(double[] b, double[] x, double[] a, long[] ia, long[] ja, long Nrows, long Ncol)
        {
            int rows = ia.Length - 1, cols = x.Length;
            var W = new DenseMatrix(rows, cols);
            for (int r = 0; r < rows; r++)
                for (int k = (int)ia[r]; k < (int)ia[r + 1]; k++)
                    W[r, (int)ja[k]] = a[k];
            var sol = W.QR().Solve(DenseVector.OfArray(b.Take(rows).ToArray()));
            for (int j = 0; j < cols; j++) x[j] = sol[j];
            return 0;
        }
    }
}
