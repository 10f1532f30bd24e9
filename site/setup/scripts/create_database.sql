CREATE DATABASE [passwordstate]
