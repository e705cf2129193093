# Stand-in for the CRAN package rrBLUP: kinship.BLUP with K.method = "RR" only, written for this
# project from its caller. Markers are coded -1/0/1, one row per individual.
#
# Ridge-regression BLUP of marker effects: y = mu + Z u + e, u ~ N(0, su2 I), e ~ N(0, se2 I).
# lambda = se2 / su2 is estimated by REML on the eigenvalues of Z Z' (intercept projected out),
# then u = (Z'Z + lambda I)^-1 Z'(y - mean(y)), computed in its n x n form Z'(Z Z' + lambda I)^-1 (y - mean(y)).
kinship.BLUP <- function(y, G.train, G.pred = NULL, K.method = "RR") {
  if (K.method != "RR") stop("this stand-in only knows K.method = \"RR\"")
  Z <- as.matrix(G.train)
  storage.mode(Z) <- "double"
  y <- as.numeric(y)
  n <- length(y)
  K <- tcrossprod(Z)
  S <- diag(n) - matrix(1 / n, n, n)
  e <- eigen(S %*% K %*% S, symmetric = TRUE)
  xi <- pmax(e$values[1:(n - 1)], 0)
  eta <- crossprod(e$vectors[, 1:(n - 1), drop = FALSE], y)
  reml <- function(logl) {
    d <- xi + exp(logl)
    -(n - 1) * log(sum(eta^2 / d)) - sum(log(d))
  }
  lambda <- exp(optimize(reml, c(-10, 10), maximum = TRUE)$maximum)
  u <- crossprod(Z, solve(K + lambda * diag(n), y - mean(y)))
  g.train <- as.vector(Z %*% u)
  g.pred <- if (is.null(G.pred)) NULL else as.vector(as.matrix(G.pred) %*% u)
  list(g.train = g.train, g.pred = g.pred)
}
